Option Explicit On
Option Strict On

Imports Microsoft.VisualBasic

''' <summary>
''' Code-list value for the XML type named in the XmlType attribute; data members come from Code,
''' and this class adds only round-tripping.
''' </summary>
<System.Serializable(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.Datenabruf.Ergebnisstatus", [Namespace]:="http://www.osci.de/xmeld33")> _
Public Class CodeDatenabrufErgebnisstatus
    Inherits XMeld.XMeld33.Code

    ''' <summary>
    ''' Built on the first access and then shared by all instances.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

    '''Serializer
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (CodeDatenabrufErgebnisstatus._serializerXml Is Nothing) Then
                Dim xmlFactory As New System.Xml.Serialization.XmlSerializerFactory
                CodeDatenabrufErgebnisstatus._serializerXml = xmlFactory.CreateSerializer(GetType(CodeDatenabrufErgebnisstatus))
            End If
            Return CodeDatenabrufErgebnisstatus._serializerXml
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
            ' Two spaces per level and each attribute on its own line; an element two levels deep
            ' starts with four spaces.
            writerSettings.Indent = True
            writerSettings.IndentChars = "  "
            writerSettings.NewLineOnAttributes = True
            Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(mStream, writerSettings)

            CodeDatenabrufErgebnisstatus.SerializerXml.Serialize(writer, Me)
            ' Serializing leaves the stream at its end; without rewinding, ReadToEnd would return
            ' an empty string.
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
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As XMeld.XMeld33.CodeDatenabrufErgebnisstatus, ByRef exception As System.Exception) As Boolean
        ' Both outputs are reset first, so a failure leaves obj as Nothing and exception set.
        exception = Nothing
        obj = Nothing
        Try
            obj = CodeDatenabrufErgebnisstatus.Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    '''Deserialize
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As XMeld.XMeld33.CodeDatenabrufErgebnisstatus) As Boolean
        ' Same flag, but the failure cause is discarded.
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    '''Deserialize
    Public Shared Function Deserialize(ByVal input As String) As XMeld.XMeld33.CodeDatenabrufErgebnisstatus
        Dim sReader As System.IO.StringReader = Nothing
        Try
            ' Nothing as input throws; the root element must match this type's name and namespace.
            sReader = New System.IO.StringReader(input)
            Return CType(CodeDatenabrufErgebnisstatus.SerializerXml.Deserialize(System.Xml.XmlReader.Create(sReader)), XMeld.XMeld33.CodeDatenabrufErgebnisstatus)
        Finally
            If sReader IsNot Nothing Then sReader.Dispose()
        End Try
    End Function

    '''Deserialize
    Public Shared Function Deserialize(s As System.IO.Stream) As XMeld.XMeld33.CodeDatenabrufErgebnisstatus
        ' Read from the current position; the stream stays open for the caller.
        Return CType(CodeDatenabrufErgebnisstatus.SerializerXml.Deserialize(s), XMeld.XMeld33.CodeDatenabrufErgebnisstatus)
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
            ' Serializing first means an error here leaves an existing file untouched.
            Dim xmlString As String = Me.Serialize
            Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            ' Creates or overwrites the file; WriteLine adds a line break after the XML.
            sWriter = xmlFile.CreateText()
            sWriter.WriteLine(xmlString)
            sWriter.Close()
        Finally
            If sWriter IsNot Nothing Then sWriter.Dispose()
        End Try
    End Sub

    '''LoadFromFile
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As XMeld.XMeld33.CodeDatenabrufErgebnisstatus, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = CodeDatenabrufErgebnisstatus.LoadFromFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    '''LoadFromFile
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As XMeld.XMeld33.CodeDatenabrufErgebnisstatus) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    '''LoadFromFile
    Public Shared Function LoadFromFile(ByVal fileName As String) As XMeld.XMeld33.CodeDatenabrufErgebnisstatus
        Dim fStream As System.IO.FileStream = Nothing
        Dim sReader As System.IO.StreamReader = Nothing
        Try
            ' The file must exist and is opened read-only; a missing file throws.
            fStream = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sReader = New System.IO.StreamReader(fStream)
            Dim xmlString As String = sReader.ReadToEnd()
            ' The whole file is read and closed before parsing starts.
            sReader.Close()
            fStream.Close()
            Return CodeDatenabrufErgebnisstatus.Deserialize(xmlString)
        Finally
            If fStream IsNot Nothing Then fStream.Dispose()
            If sReader IsNot Nothing Then sReader.Dispose()
        End Try
    End Function

End Class
