Option Explicit On
Option Strict On

Imports Microsoft.VisualBasic

''' <summary>
''' Code-list value for the XML type named in the XmlType attribute; data members are inherited from
''' Code, and this class only handles XML conversion.
''' </summary>
<System.Serializable(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.Datenabruf.FreieSuche.Aktualitaet.Suche.Status", [Namespace]:="http://www.osci.de/xmeld33")> _
Public Class CodeDatenabrufFreieSucheAktualitaetSucheStatus
    Inherits XMeld.XMeld33.Code

    ''' <summary>
    ''' A single serializer per class, built on first use and reused afterwards.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

    '''Serializer
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (CodeDatenabrufFreieSucheAktualitaetSucheStatus._serializerXml Is Nothing) Then
                Dim xmlFactory As New System.Xml.Serialization.XmlSerializerFactory
                CodeDatenabrufFreieSucheAktualitaetSucheStatus._serializerXml = xmlFactory.CreateSerializer(GetType(CodeDatenabrufFreieSucheAktualitaetSucheStatus))
            End If
            Return CodeDatenabrufFreieSucheAktualitaetSucheStatus._serializerXml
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
            ' Output is indented two spaces per level with every attribute on a separate line; a
            ' grandchild element is indented four spaces.
            writerSettings.Indent = True
            writerSettings.IndentChars = "  "
            writerSettings.NewLineOnAttributes = True
            Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(mStream, writerSettings)

            CodeDatenabrufFreieSucheAktualitaetSucheStatus.SerializerXml.Serialize(writer, Me)
            ' The write leaves the stream positioned at its end, so reading without rewinding
            ' would return an empty string.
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
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As XMeld.XMeld33.CodeDatenabrufFreieSucheAktualitaetSucheStatus, ByRef exception As System.Exception) As Boolean
        ' Outputs are cleared first, so after a failure obj is Nothing and exception holds the
        ' cause; the method itself does not throw.
        exception = Nothing
        obj = Nothing
        Try
            obj = CodeDatenabrufFreieSucheAktualitaetSucheStatus.Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    '''Deserialize
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As XMeld.XMeld33.CodeDatenabrufFreieSucheAktualitaetSucheStatus) As Boolean
        ' Gives only the flag, with the failure cause thrown away.
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    '''Deserialize
    Public Shared Function Deserialize(ByVal input As String) As XMeld.XMeld33.CodeDatenabrufFreieSucheAktualitaetSucheStatus
        Dim sReader As System.IO.StringReader = Nothing
        Try
            ' A Nothing input throws; the root element must match this type's name and namespace.
            sReader = New System.IO.StringReader(input)
            Return CType(CodeDatenabrufFreieSucheAktualitaetSucheStatus.SerializerXml.Deserialize(System.Xml.XmlReader.Create(sReader)), XMeld.XMeld33.CodeDatenabrufFreieSucheAktualitaetSucheStatus)
        Finally
            If sReader IsNot Nothing Then sReader.Dispose()
        End Try
    End Function

    '''Deserialize
    Public Shared Function Deserialize(s As System.IO.Stream) As XMeld.XMeld33.CodeDatenabrufFreieSucheAktualitaetSucheStatus
        ' The caller owns the stream; it is read from its current position and left open.
        Return CType(CodeDatenabrufFreieSucheAktualitaetSucheStatus.SerializerXml.Deserialize(s), XMeld.XMeld33.CodeDatenabrufFreieSucheAktualitaetSucheStatus)
    End Function

    '''SaveToFile
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            ' Calls the overridable overload, so a subclass override also applies here.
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
            ' The XML is built before the file is touched, so a serialization error keeps an
            ' existing file unchanged.
            Dim xmlString As String = Me.Serialize
            Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            ' Any existing file is replaced; WriteLine puts a line break after the XML.
            sWriter = xmlFile.CreateText()
            sWriter.WriteLine(xmlString)
            sWriter.Close()
        Finally
            If sWriter IsNot Nothing Then sWriter.Dispose()
        End Try
    End Sub

    '''LoadFromFile
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As XMeld.XMeld33.CodeDatenabrufFreieSucheAktualitaetSucheStatus, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = CodeDatenabrufFreieSucheAktualitaetSucheStatus.LoadFromFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    '''LoadFromFile
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As XMeld.XMeld33.CodeDatenabrufFreieSucheAktualitaetSucheStatus) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    '''LoadFromFile
    Public Shared Function LoadFromFile(ByVal fileName As String) As XMeld.XMeld33.CodeDatenabrufFreieSucheAktualitaetSucheStatus
        Dim fStream As System.IO.FileStream = Nothing
        Dim sReader As System.IO.StreamReader = Nothing
        Try
            ' Read-only open of a file that must exist; a missing file throws.
            fStream = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sReader = New System.IO.StreamReader(fStream)
            Dim xmlString As String = sReader.ReadToEnd()
            ' The content is read completely and the file closed before parsing.
            sReader.Close()
            fStream.Close()
            Return CodeDatenabrufFreieSucheAktualitaetSucheStatus.Deserialize(xmlString)
        Finally
            If fStream IsNot Nothing Then fStream.Dispose()
            If sReader IsNot Nothing Then sReader.Dispose()
        End Try
    End Function

End Class
