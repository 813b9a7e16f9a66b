Option Explicit On
Option Strict On

Imports Microsoft.VisualBasic

''' <summary>
''' Code-list value for the XML type named in the XmlType attribute; data members come from Code,
''' and this class only adds round-tripping.
''' </summary>
<System.Serializable(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.Ehegatte.oder.Lebenspartner", [Namespace]:="http://www.osci.de/xmeld33")> _
Public Class CodeEhegatteoderLebenspartner
    Inherits XMeld.XMeld33.Code

    ''' <summary>
    ''' Built on first use and then shared by all instances of this class.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

    '''Serializer
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (CodeEhegatteoderLebenspartner._serializerXml Is Nothing) Then
                Dim xmlFactory As New System.Xml.Serialization.XmlSerializerFactory
                CodeEhegatteoderLebenspartner._serializerXml = xmlFactory.CreateSerializer(GetType(CodeEhegatteoderLebenspartner))
            End If
            Return CodeEhegatteoderLebenspartner._serializerXml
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
            ' Two spaces per level and one attribute per line; an element two levels deep starts
            ' with four spaces.
            writerSettings.Indent = True
            writerSettings.IndentChars = "  "
            writerSettings.NewLineOnAttributes = True
            Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(mStream, writerSettings)

            CodeEhegatteoderLebenspartner.SerializerXml.Serialize(writer, Me)
            ' Serializing leaves the stream at its end, so without this rewind ReadToEnd would
            ' return an empty string.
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
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As XMeld.XMeld33.CodeEhegatteoderLebenspartner, ByRef exception As System.Exception) As Boolean
        ' Outputs are reset first, so after a failure obj is Nothing and exception holds the
        ' cause.
        exception = Nothing
        obj = Nothing
        Try
            obj = CodeEhegatteoderLebenspartner.Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    '''Deserialize
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As XMeld.XMeld33.CodeEhegatteoderLebenspartner) As Boolean
        ' Same result flag, but the cause of a failure is discarded.
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    '''Deserialize
    Public Shared Function Deserialize(ByVal input As String) As XMeld.XMeld33.CodeEhegatteoderLebenspartner
        Dim sReader As System.IO.StringReader = Nothing
        Try
            ' Nothing as input throws here; a root element not matching this type's name and
            ' namespace throws during deserialization.
            sReader = New System.IO.StringReader(input)
            Return CType(CodeEhegatteoderLebenspartner.SerializerXml.Deserialize(System.Xml.XmlReader.Create(sReader)), XMeld.XMeld33.CodeEhegatteoderLebenspartner)
        Finally
            If sReader IsNot Nothing Then sReader.Dispose()
        End Try
    End Function

    '''Deserialize
    Public Shared Function Deserialize(s As System.IO.Stream) As XMeld.XMeld33.CodeEhegatteoderLebenspartner
        ' Reads from the stream's current position and leaves it open for the caller.
        Return CType(CodeEhegatteoderLebenspartner.SerializerXml.Deserialize(s), XMeld.XMeld33.CodeEhegatteoderLebenspartner)
    End Function

    '''SaveToFile
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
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
            ' Serializing before the file is opened means a serialization error leaves an existing
            ' file untouched.
            Dim xmlString As String = Me.Serialize
            Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            ' Creates the file or overwrites an existing one; WriteLine appends a line break after
            ' the XML.
            sWriter = xmlFile.CreateText()
            sWriter.WriteLine(xmlString)
            sWriter.Close()
        Finally
            If sWriter IsNot Nothing Then sWriter.Dispose()
        End Try
    End Sub

    '''LoadFromFile
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As XMeld.XMeld33.CodeEhegatteoderLebenspartner, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = CodeEhegatteoderLebenspartner.LoadFromFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    '''LoadFromFile
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As XMeld.XMeld33.CodeEhegatteoderLebenspartner) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    '''LoadFromFile
    Public Shared Function LoadFromFile(ByVal fileName As String) As XMeld.XMeld33.CodeEhegatteoderLebenspartner
        Dim fStream As System.IO.FileStream = Nothing
        Dim sReader As System.IO.StreamReader = Nothing
        Try
            ' FileMode.Open requires the file to exist; a missing file throws rather than being
            ' created.
            fStream = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sReader = New System.IO.StreamReader(fStream)
            Dim xmlString As String = sReader.ReadToEnd()
            ' The whole file is read and closed before parsing starts.
            sReader.Close()
            fStream.Close()
            Return CodeEhegatteoderLebenspartner.Deserialize(xmlString)
        Finally
            If fStream IsNot Nothing Then fStream.Dispose()
            If sReader IsNot Nothing Then sReader.Dispose()
        End Try
    End Function

End Class
