' Converts the XJustiz code type Code.GDS.Ereignis.Termin to XML and back, on top of the Code base
' class. All conversion goes through one cached XmlSerializer for this class. Serialize yields a
' string, and the string overload of Deserialize parses one. The file methods read or write that
' string, and the wrappers with ByRef parameters catch exceptions and report them as False. New
' instances carry the URI and version of the Termin code list.
Imports System.Xml.Serialization
Imports System.IO
Imports System.Xml

Namespace XJustiz.V2_4_0

  ''' <summary>
  ''' GDS Ereignis.Termin
  ''' URI: urn:xoev-de:xjustiz:codeliste:gds.ereignis.termin, Version: 2.0
  ''' </summary>
  <System.SerializableAttribute(),
   System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),
   System.Diagnostics.DebuggerStepThroughAttribute(),
   System.ComponentModel.DesignerCategoryAttribute("code"),
   System.Xml.Serialization.XmlTypeAttribute([TypeName]:="Code.GDS.Ereignis.Termin", [Namespace]:="http://www.xjustiz.de")>
  Public Class CodeGDSEreignisTermin
    Inherits Code

#Region "Serialisierung"
    ''' <remarks/>
    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

    ''' <remarks/>
    Private Shared ReadOnly Property Serializer As System.Xml.Serialization.XmlSerializer
      Get
        ' Built on first access and kept in the shared field, so all instances of this class share
        ' one serializer.
        If (sSerializer Is Nothing) Then sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeGDSEreignisTermin))
        Return sSerializer
      End Get
    End Property

    ''' <summary>Serialisiert die Klasseninstanz in einen Xml-String.</summary>
    ''' <remarks></remarks>
    Public Overridable Overloads Function Serialize() As String

      ' Initialised to Nothing so the Finally block disposes only what was created before any
      ' failure.
      Dim xmlTextReader As System.IO.StreamReader = Nothing
      Dim memoryStream As System.IO.MemoryStream = Nothing
      Try
        memoryStream = New System.IO.MemoryStream()
        Dim xmlWriterSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
        ' With default settings the writer emits UTF-8 bytes with an XML declaration into the
        ' memory stream.
        Dim xmlWriter As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(memoryStream, xmlWriterSettings)
        Serializer.Serialize(xmlWriter, Me)
        ' Rewinds to the start; reading from the end position would return an empty string.
        memoryStream.Seek(0, System.IO.SeekOrigin.Begin)
        xmlTextReader = New System.IO.StreamReader(memoryStream)
        Return xmlTextReader.ReadToEnd()
      Finally
        ' The reader closes the underlying memory stream when disposed, so the second Dispose only
        ' repeats that.
        If Not (xmlTextReader Is Nothing) Then xmlTextReader.Dispose()
        If Not (memoryStream Is Nothing) Then memoryStream.Dispose()
      End Try

    End Function

    ''' <summary>Deserialisiert ein Xml-Dokument in eine Instanz dieser Klasse.</summary>
    ''' <remarks></remarks>
    Public Shared Function Deserialize(input As String, ByRef obj As CodeGDSEreignisTermin, ByRef exception As System.Exception) As Boolean
      ' Clearing both outputs first guarantees obj is Nothing whenever the function returns False.
      exception = Nothing
      obj = Nothing
      Try
        ' Exceptions from the inner call, such as malformed XML or a null input, are captured
        ' rather than rethrown.
        obj = CodeGDSEreignisTermin.Deserialize(input)
        Return True
      Catch ex As System.Exception
        exception = ex
        Return False
      End Try
    End Function

    ''' <summary>
    ''' Discards the exception detail; only the success flag and obj reach the caller.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As CodeGDSEreignisTermin) As Boolean
      Dim exception As System.Exception = Nothing
      Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(input As String) As CodeGDSEreignisTermin
      Dim stringReader As System.IO.StringReader = Nothing
      Try
        ' The string is wrapped in a StringReader and handed to an XmlReader, so no file or stream
        ' is involved.
        stringReader = New System.IO.StringReader(input)
        Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(stringReader)), CodeGDSEreignisTermin)
      Finally
        If Not (stringReader Is Nothing) Then stringReader.Dispose()
      End Try
    End Function

    ''' <remarks/>
    Public Shared Function Deserialize(s As System.IO.Stream) As CodeGDSEreignisTermin
      ' The stream is neither rewound nor closed here; reading starts at its current position and
      ' the caller keeps ownership.
      Return CType(Serializer.Deserialize(s), CodeGDSEreignisTermin)
    End Function

    ''' <summary>Serialisiert eine Instanz dieser Klasse in eine Datei.</summary>
    ''' <remarks></remarks>
    Public Overridable Overloads Function SaveToFile(fileName As String, ByRef exception As System.Exception) As Boolean
      ' Exceptions from writing or serializing are returned through the ByRef parameter with a
      ' False result.
      exception = Nothing
      Try
        SaveToFile(fileName)
        Return True
      Catch e As System.Exception
        exception = e
        Return False
      End Try
    End Function

    Public Overridable Overloads Sub SaveToFile(fileName As String)
      Dim streamWriter As System.IO.StreamWriter = Nothing
      Try
        ' Serialization runs before the file is touched, so a failure here does not truncate an
        ' existing file.
        Dim xmlString As String = Serialize()
        Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
        ' An existing file at this path is overwritten, not appended to.
        streamWriter = xmlFile.CreateText()
        ' WriteLine writes the XML followed by a line break.
        streamWriter.WriteLine(xmlString)
        streamWriter.Close()
      Finally
        If Not (streamWriter Is Nothing) Then streamWriter.Dispose()
      End Try
    End Sub

    ''' <summary>Deserialisiert ein Xml-Dokument aus einer Datei in eine Instanz dieser Klasse.
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSEreignisTermin, ByRef exception As System.Exception) As Boolean
      ' Both outputs are cleared before loading, so on failure obj is Nothing and exception holds
      ' the cause.
      exception = Nothing
      obj = Nothing
      Try
        obj = CodeGDSEreignisTermin.LoadFromFile(fileName)
        Return True
      Catch ex As System.Exception
        exception = ex
        Return False
      End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSEreignisTermin) As Boolean
      Dim exception As System.Exception = Nothing
      Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(fileName As String) As CodeGDSEreignisTermin
      Dim file As System.IO.FileStream = Nothing
      Dim streamReader As System.IO.StreamReader = Nothing
      Try
        ' Opens read-only; a nonexistent path throws FileNotFoundException here.
        file = New System.IO.FileStream(fileName, FileMode.Open, FileAccess.Read)
        streamReader = New System.IO.StreamReader(file)
        Dim xmlString As String = streamReader.ReadToEnd()
        ' The whole file has already been read into memory, so the handles are released before the
        ' XML is parsed.
        streamReader.Close()
        file.Close()
        Return CodeGDSEreignisTermin.Deserialize(xmlString)
      Finally
        If Not (file Is Nothing) Then file.Dispose()
        If Not (streamReader Is Nothing) Then streamReader.Dispose()
      End Try
    End Function

#End Region

    ''' <summary>
    ''' These values are set on every new instance, including ones the serializer creates, and XML
    ''' content can overwrite them.
    ''' </summary>
    Public Sub New()
      Me.listURI = "urn:xoev-de:xjustiz:codeliste:gds.ereignis.termin"
      Me.listVersionID = "2.0"
    End Sub

  End Class

End Namespace
