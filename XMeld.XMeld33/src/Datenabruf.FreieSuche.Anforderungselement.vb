Option Explicit On
Option Strict On

Imports Microsoft.VisualBasic

''' <summary>
''' Code-list value for the XML type named in the XmlType attribute; all data members are inherited
''' from Code, and this class adds only XML round-tripping.
''' </summary>
<System.Serializable(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.Datenabruf.FreieSuche.Anforderungselement", [Namespace]:="http://www.osci.de/xmeld33")> _
Public Class CodeDatenabrufFreieSucheAnforderungselement
    Inherits XMeld.XMeld33.Code

    ''' <summary>
    ''' Created on first access and then shared by all instances.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

    '''Serializer
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (CodeDatenabrufFreieSucheAnforderungselement._serializerXml Is Nothing) Then
                Dim xmlFactory As New System.Xml.Serialization.XmlSerializerFactory
                CodeDatenabrufFreieSucheAnforderungselement._serializerXml = xmlFactory.CreateSerializer(GetType(CodeDatenabrufFreieSucheAnforderungselement))
            End If
            Return CodeDatenabrufFreieSucheAnforderungselement._serializerXml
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
            ' Two spaces per nesting level and one attribute per line; an element two levels down
            ' begins with four spaces.
            writerSettings.Indent = True
            writerSettings.IndentChars = "  "
            writerSettings.NewLineOnAttributes = True
            Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(mStream, writerSettings)

            CodeDatenabrufFreieSucheAnforderungselement.SerializerXml.Serialize(writer, Me)
            ' Serializing leaves the position at the stream's end; without this rewind ReadToEnd
            ' would yield an empty string.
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
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As XMeld.XMeld33.CodeDatenabrufFreieSucheAnforderungselement, ByRef exception As System.Exception) As Boolean
        ' obj and exception are cleared before the attempt, so on failure obj is Nothing,
        ' exception is set and no exception escapes.
        exception = Nothing
        obj = Nothing
        Try
            obj = CodeDatenabrufFreieSucheAnforderungselement.Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    '''Deserialize
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As XMeld.XMeld33.CodeDatenabrufFreieSucheAnforderungselement) As Boolean
        ' Returns only the flag; any failure cause is dropped.
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    '''Deserialize
    Public Shared Function Deserialize(ByVal input As String) As XMeld.XMeld33.CodeDatenabrufFreieSucheAnforderungselement
        Dim sReader As System.IO.StringReader = Nothing
        Try
            ' Nothing as input throws; the root element must match this type's name and namespace.
            sReader = New System.IO.StringReader(input)
            Return CType(CodeDatenabrufFreieSucheAnforderungselement.SerializerXml.Deserialize(System.Xml.XmlReader.Create(sReader)), XMeld.XMeld33.CodeDatenabrufFreieSucheAnforderungselement)
        Finally
            If sReader IsNot Nothing Then sReader.Dispose()
        End Try
    End Function

    '''Deserialize
    Public Shared Function Deserialize(s As System.IO.Stream) As XMeld.XMeld33.CodeDatenabrufFreieSucheAnforderungselement
        ' Reads from the current position; the stream is neither rewound nor closed here.
        Return CType(CodeDatenabrufFreieSucheAnforderungselement.SerializerXml.Deserialize(s), XMeld.XMeld33.CodeDatenabrufFreieSucheAnforderungselement)
    End Function

    '''SaveToFile
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            ' Routes through the overridable overload, so an override of it takes effect here too.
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
            ' Serialized before the file is created, so an error at this point leaves an existing
            ' file untouched.
            Dim xmlString As String = Me.Serialize
            Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            ' CreateText creates or overwrites the file; a line break follows the XML.
            sWriter = xmlFile.CreateText()
            sWriter.WriteLine(xmlString)
            sWriter.Close()
        Finally
            If sWriter IsNot Nothing Then sWriter.Dispose()
        End Try
    End Sub

    '''LoadFromFile
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As XMeld.XMeld33.CodeDatenabrufFreieSucheAnforderungselement, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = CodeDatenabrufFreieSucheAnforderungselement.LoadFromFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    '''LoadFromFile
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As XMeld.XMeld33.CodeDatenabrufFreieSucheAnforderungselement) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    '''LoadFromFile
    Public Shared Function LoadFromFile(ByVal fileName As String) As XMeld.XMeld33.CodeDatenabrufFreieSucheAnforderungselement
        Dim fStream As System.IO.FileStream = Nothing
        Dim sReader As System.IO.StreamReader = Nothing
        Try
            ' The file must already exist and is opened read-only; otherwise this throws.
            fStream = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sReader = New System.IO.StreamReader(fStream)
            Dim xmlString As String = sReader.ReadToEnd()
            ' All content is read and the file closed before deserialization begins.
            sReader.Close()
            fStream.Close()
            Return CodeDatenabrufFreieSucheAnforderungselement.Deserialize(xmlString)
        Finally
            If fStream IsNot Nothing Then fStream.Dispose()
            If sReader IsNot Nothing Then sReader.Dispose()
        End Try
    End Function

End Class
