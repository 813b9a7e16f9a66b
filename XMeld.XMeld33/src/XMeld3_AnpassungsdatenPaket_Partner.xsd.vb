Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

''' <summary>
''' Data class for schema type "type.NameNatuerlichePerson.Partner" in the xmeld33 namespace. It can
''' write itself to and read itself from a string, a stream or a file.
''' </summary>
<Serializable()>
<DesignerCategory("code")>
<GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>
<XmlType(TypeName:="type.NameNatuerlichePerson.Partner", [Namespace]:="http://www.osci.de/xmeld33")>
Public Class typeNameNatuerlichePersonPartner
    Inherits typeNameNatuerlichePerson


    ''' <summary>
    ''' Each class declares its own shared field, so this serializer reads and writes only this
    ''' type.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer

    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            ' Created on first use and reused afterwards, so the type mapping is built only once.
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(typeNameNatuerlichePersonPartner))
            End If
            Return _serializerXml
        End Get
    End Property

#Region "Serialize/Deserialize"
    ''' <summary>
    ''' Serializes current typeNameNatuerlichePersonPartner object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        Dim r As StreamReader = Nothing
        Dim m As MemoryStream = Nothing
        Try
            m = New MemoryStream()


            Dim settings As New XmlWriterSettings()
            settings.Indent = True
            settings.IndentChars = "  "
            ' Puts each attribute on its own line. This only applies because Indent is True.
            settings.NewLineOnAttributes = True


            Dim writer As XmlWriter = XmlWriter.Create(m, settings)
            SerializerXml.Serialize(writer, Me)
            ' The position is at the end of the stream after writing. Without rewinding, ReadToEnd
            ' would return an empty string.
            m.Seek(0, SeekOrigin.Begin)
            r = New StreamReader(m)
            Return r.ReadToEnd()
        Finally
            ' Disposing r also closes m, so the later Dispose on m has no further effect.
            If r IsNot Nothing Then
                r.Dispose()
            End If
            If m IsNot Nothing Then
                m.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Deserializes workflow markup into an typeNameNatuerlichePersonPartner object
    ''' </summary>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output typeNameNatuerlichePersonPartner object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Overloads Function Deserialize(input As String, ByRef obj As typeNameNatuerlichePersonPartner, ByRef exception As System.Exception) As Boolean
        ' Reset first so that a failed call never leaves a stale value in obj or exception.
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

    Public Shared Overloads Function Deserialize(input As String, ByRef obj As typeNameNatuerlichePersonPartner) As Boolean
        ' Works like the three-argument overload, but the reason for a failure is thrown away.
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Deserializes workflow markup into an typeNameNatuerlichePersonPartner object
    ''' </summary>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <returns>Output typeNameNatuerlichePersonPartner object</returns>
    Public Shared Overloads Function Deserialize(input As String) As typeNameNatuerlichePersonPartner
        Dim sr As StringReader = Nothing
        Try
            ' Nothing throws ArgumentNullException here. Empty, malformed or wrongly rooted XML
            ' throws InvalidOperationException from the serializer.
            sr = New StringReader(input)
            Return DirectCast(SerializerXml.Deserialize(XmlReader.Create(sr)), typeNameNatuerlichePersonPartner)
        Finally
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function

    Public Shared Overloads Function Deserialize(s As Stream) As typeNameNatuerlichePersonPartner
        ' Reads from the stream's current position and does not close the stream, because the
        ' caller owns it.
        Return DirectCast(SerializerXml.Deserialize(s), typeNameNatuerlichePersonPartner)
    End Function

    ''' <summary>
    ''' Serializes current typeNameNatuerlichePersonPartner object into file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Overloads Function SaveToFile(fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function

    Public Overridable Overloads Sub SaveToFile(fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            ' Serialized before the file is opened, so a serialization error leaves any existing
            ' file as it was.
            Dim xml As String = Serialize()
            Dim fi As New FileInfo(fileName)
            ' Creates the file, or overwrites it if it already exists.
            sw = fi.CreateText()
            ' WriteLine adds a line break after the closing tag.
            sw.WriteLine(xml)
            sw.Close()
        Finally
            If sw IsNot Nothing Then
                sw.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Deserializes xml markup from file into an typeNameNatuerlichePersonPartner object
    ''' </summary>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="obj">Output typeNameNatuerlichePersonPartner object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Overloads Function LoadFromFile(fileName As String, ByRef obj As typeNameNatuerlichePersonPartner, ByRef exception As System.Exception) As Boolean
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

    Public Shared Overloads Function LoadFromFile(fileName As String, ByRef obj As typeNameNatuerlichePersonPartner) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Overloads Function LoadFromFile(fileName As String) As typeNameNatuerlichePersonPartner
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' A missing file throws FileNotFoundException.
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            ' The whole file is read as text. Its encoding comes from a byte-order mark or
            ' defaults to UTF-8, not from the XML declaration.
            Dim xml As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()

            Return Deserialize(xml)
        Finally
            If fs IsNot Nothing Then
                fs.Dispose()
            End If
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function
#End Region

End Class
