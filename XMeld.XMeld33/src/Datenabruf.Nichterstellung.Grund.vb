Option Explicit On
Option Strict On

Imports Microsoft.VisualBasic

''' <summary>
''' Code-list value for the XML type named in the XmlType attribute; the data members come from Code
''' and this class adds conversion to and from XML.
''' </summary>
<System.Serializable(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.Datenabruf.Nichterstellung.Grund", [Namespace]:="http://www.osci.de/xmeld33")> _
Public Class CodeDatenabrufNichterstellungGrund
    Inherits XMeld.XMeld33.Code

    ''' <summary>
    ''' One serializer for the class, created lazily and reused by every call.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

    '''Serializer
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (CodeDatenabrufNichterstellungGrund._serializerXml Is Nothing) Then
                Dim xmlFactory As New System.Xml.Serialization.XmlSerializerFactory
                CodeDatenabrufNichterstellungGrund._serializerXml = xmlFactory.CreateSerializer(GetType(CodeDatenabrufNichterstellungGrund))
            End If
            Return CodeDatenabrufNichterstellungGrund._serializerXml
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
            ' Each level is indented by two spaces and every attribute gets its own line, so a
            ' grandchild element starts with four spaces.
            writerSettings.Indent = True
            writerSettings.IndentChars = "  "
            writerSettings.NewLineOnAttributes = True
            Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(mStream, writerSettings)

            CodeDatenabrufNichterstellungGrund.SerializerXml.Serialize(writer, Me)
            ' Without rewinding, the reader would start at the end of what was written and return
            ' nothing.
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
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As XMeld.XMeld33.CodeDatenabrufNichterstellungGrund, ByRef exception As System.Exception) As Boolean
        ' Both outputs are reset before trying, so on failure obj is Nothing and exception carries
        ' the cause; nothing is thrown.
        exception = Nothing
        obj = Nothing
        Try
            obj = CodeDatenabrufNichterstellungGrund.Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    '''Deserialize
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As XMeld.XMeld33.CodeDatenabrufNichterstellungGrund) As Boolean
        ' Use when only success matters; the failure cause is discarded.
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    '''Deserialize
    Public Shared Function Deserialize(ByVal input As String) As XMeld.XMeld33.CodeDatenabrufNichterstellungGrund
        Dim sReader As System.IO.StringReader = Nothing
        Try
            ' Throws on Nothing input; the root element must carry this type's name and namespace.
            sReader = New System.IO.StringReader(input)
            Return CType(CodeDatenabrufNichterstellungGrund.SerializerXml.Deserialize(System.Xml.XmlReader.Create(sReader)), XMeld.XMeld33.CodeDatenabrufNichterstellungGrund)
        Finally
            If sReader IsNot Nothing Then sReader.Dispose()
        End Try
    End Function

    '''Deserialize
    Public Shared Function Deserialize(s As System.IO.Stream) As XMeld.XMeld33.CodeDatenabrufNichterstellungGrund
        ' Reading starts at the stream's current position; the stream stays open and belongs to
        ' the caller.
        Return CType(CodeDatenabrufNichterstellungGrund.SerializerXml.Deserialize(s), XMeld.XMeld33.CodeDatenabrufNichterstellungGrund)
    End Function

    '''SaveToFile
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            ' Calls the overridable overload, so an override there also applies here.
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
            ' The XML is produced before the file is opened, so a serialization error leaves any
            ' existing file as it was.
            Dim xmlString As String = Me.Serialize
            Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            ' An existing file is overwritten; WriteLine adds a trailing line break.
            sWriter = xmlFile.CreateText()
            sWriter.WriteLine(xmlString)
            sWriter.Close()
        Finally
            If sWriter IsNot Nothing Then sWriter.Dispose()
        End Try
    End Sub

    '''LoadFromFile
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As XMeld.XMeld33.CodeDatenabrufNichterstellungGrund, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = CodeDatenabrufNichterstellungGrund.LoadFromFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    '''LoadFromFile
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As XMeld.XMeld33.CodeDatenabrufNichterstellungGrund) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    '''LoadFromFile
    Public Shared Function LoadFromFile(ByVal fileName As String) As XMeld.XMeld33.CodeDatenabrufNichterstellungGrund
        Dim fStream As System.IO.FileStream = Nothing
        Dim sReader As System.IO.StreamReader = Nothing
        Try
            ' Opens read-only and requires the file to exist, otherwise it throws.
            fStream = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sReader = New System.IO.StreamReader(fStream)
            Dim xmlString As String = sReader.ReadToEnd()
            ' The file is read in full and closed before parsing.
            sReader.Close()
            fStream.Close()
            Return CodeDatenabrufNichterstellungGrund.Deserialize(xmlString)
        Finally
            If fStream IsNot Nothing Then fStream.Dispose()
            If sReader IsNot Nothing Then sReader.Dispose()
        End Try
    End Function

End Class
