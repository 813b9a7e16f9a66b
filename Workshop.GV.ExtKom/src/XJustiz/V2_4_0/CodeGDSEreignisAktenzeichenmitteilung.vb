Imports System.Xml.Serialization
Imports System.IO
Imports System.Xml

Namespace XJustiz.V2_4_0

  ''' <summary>
  ''' GDS Ereignis.Aktenzeichenmitteilung
  ''' URI: urn:xoev-de:xjustiz:codeliste:gds.ereignis.aktenzeichenmitteilung, Version: 2.0
  ''' </summary>
  <System.SerializableAttribute(),
   System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),
   System.Diagnostics.DebuggerStepThroughAttribute(),
   System.ComponentModel.DesignerCategoryAttribute("code"),
   System.Xml.Serialization.XmlTypeAttribute([TypeName]:="Code.GDS.Ereignis.Aktenzeichenmitteilung", [Namespace]:="http://www.xjustiz.de")>
  Public Class CodeGDSEreignisAktenzeichenmitteilung
    Inherits Code

#Region "Serialisierung"
    ''' <remarks/>
    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

    ''' <remarks/>
    Private Shared ReadOnly Property Serializer As System.Xml.Serialization.XmlSerializer
      Get
        ' The serializer is created lazily on the first access and then cached in the shared
        ' field, so every later call reuses it.
        If (sSerializer Is Nothing) Then sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeGDSEreignisAktenzeichenmitteilung))
        Return sSerializer
      End Get
    End Property

    ''' <summary>Serialisiert die Klasseninstanz in einen Xml-String.</summary>
    ''' <remarks></remarks>
    Public Overridable Overloads Function Serialize() As String

      ' Both variables start as Nothing so the Finally block can tell which objects were actually
      ' created before an exception.
      Dim xmlTextReader As System.IO.StreamReader = Nothing
      Dim memoryStream As System.IO.MemoryStream = Nothing
      Try
        memoryStream = New System.IO.MemoryStream()
        Dim xmlWriterSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
        ' Default XmlWriterSettings are used, so the bytes in the stream are UTF-8 and begin with
        ' an XML declaration.
        Dim xmlWriter As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(memoryStream, xmlWriterSettings)
        Serializer.Serialize(xmlWriter, Me)
        ' After writing, the stream position is at the end; without rewinding to 0, ReadToEnd
        ' would return an empty string.
        memoryStream.Seek(0, System.IO.SeekOrigin.Begin)
        ' The StreamReader decodes the buffered bytes, using a byte order mark if one is present
        ' and otherwise UTF-8.
        xmlTextReader = New System.IO.StreamReader(memoryStream)
        Return xmlTextReader.ReadToEnd()
      Finally
        ' Disposing the reader also closes the memory stream, and the second Dispose on the stream
        ' then has no further effect.
        If Not (xmlTextReader Is Nothing) Then xmlTextReader.Dispose()
        If Not (memoryStream Is Nothing) Then memoryStream.Dispose()
      End Try

    End Function

    ''' <summary>Deserialisiert ein Xml-Dokument in eine Instanz dieser Klasse.</summary>
    ''' <remarks></remarks>
    Public Shared Function Deserialize(input As String, ByRef obj As CodeGDSEreignisAktenzeichenmitteilung, ByRef exception As System.Exception) As Boolean
      ' Both outputs are reset first, so on failure obj is Nothing and exception holds the cause;
      ' on success exception stays Nothing.
      exception = Nothing
      obj = Nothing
      Try
        ' Any exception from parsing, including one raised for a null input, is caught below and
        ' turned into a False result.
        obj = CodeGDSEreignisAktenzeichenmitteilung.Deserialize(input)
        Return True
      Catch ex As System.Exception
        exception = ex
        Return False
      End Try
    End Function

    ''' <summary>
    ''' Same as the three-argument overload, except that the exception is dropped and the caller
    ''' sees only True or False.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As CodeGDSEreignisAktenzeichenmitteilung) As Boolean
      Dim exception As System.Exception = Nothing
      Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(input As String) As CodeGDSEreignisAktenzeichenmitteilung
      Dim stringReader As System.IO.StringReader = Nothing
      Try
        ' XML that cannot be mapped to this type makes the serializer throw an
        ' InvalidOperationException, which propagates to the caller.
        stringReader = New System.IO.StringReader(input)
        Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(stringReader)), CodeGDSEreignisAktenzeichenmitteilung)
      Finally
        If Not (stringReader Is Nothing) Then stringReader.Dispose()
      End Try
    End Function

    ''' <remarks/>
    Public Shared Function Deserialize(s As System.IO.Stream) As CodeGDSEreignisAktenzeichenmitteilung
      ' Reads from the stream's current position, and the stream stays open, so the caller still
      ' has to dispose it.
      Return CType(Serializer.Deserialize(s), CodeGDSEreignisAktenzeichenmitteilung)
    End Function

    ''' <summary>Serialisiert eine Instanz dieser Klasse in eine Datei.</summary>
    ''' <remarks></remarks>
    Public Overridable Overloads Function SaveToFile(fileName As String, ByRef exception As System.Exception) As Boolean
      ' Wraps SaveToFile(fileName) so that an I/O or serialization error comes back as False with
      ' the exception in the ByRef parameter.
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
        ' The XML is built before the file is opened, so a serialization error leaves any existing
        ' file untouched.
        Dim xmlString As String = Serialize()
        Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
        ' CreateText creates the file or overwrites an existing one, and the file is written as
        ' UTF-8 text.
        streamWriter = xmlFile.CreateText()
        ' WriteLine adds a line break after the XML, so the file ends with one more newline than
        ' Serialize returned.
        streamWriter.WriteLine(xmlString)
        streamWriter.Close()
      Finally
        If Not (streamWriter Is Nothing) Then streamWriter.Dispose()
      End Try
    End Sub

    ''' <summary>Deserialisiert ein Xml-Dokument aus einer Datei in eine Instanz dieser Klasse.
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSEreignisAktenzeichenmitteilung, ByRef exception As System.Exception) As Boolean
      ' Resets both outputs first, as Deserialize does, so a False result always comes with obj
      ' set to Nothing.
      exception = Nothing
      obj = Nothing
      Try
        obj = CodeGDSEreignisAktenzeichenmitteilung.LoadFromFile(fileName)
        Return True
      Catch ex As System.Exception
        exception = ex
        Return False
      End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSEreignisAktenzeichenmitteilung) As Boolean
      Dim exception As System.Exception = Nothing
      Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(fileName As String) As CodeGDSEreignisAktenzeichenmitteilung
      Dim file As System.IO.FileStream = Nothing
      Dim streamReader As System.IO.StreamReader = Nothing
      Try
        ' FileMode.Open needs an existing file; a missing file throws FileNotFoundException before
        ' any parsing is attempted.
        file = New System.IO.FileStream(fileName, FileMode.Open, FileAccess.Read)
        streamReader = New System.IO.StreamReader(file)
        Dim xmlString As String = streamReader.ReadToEnd()
        ' Closing the reader and the file before parsing releases the file handle even if
        ' Deserialize then throws.
        streamReader.Close()
        file.Close()
        ' Parsing is delegated to the string overload, so file input and string input go through
        ' the same serializer and error handling.
        Return CodeGDSEreignisAktenzeichenmitteilung.Deserialize(xmlString)
      Finally
        If Not (file Is Nothing) Then file.Dispose()
        If Not (streamReader Is Nothing) Then streamReader.Dispose()
      End Try
    End Function

#End Region

    ''' <summary>
    ''' XmlSerializer calls this parameterless constructor while deserializing, so these preset
    ''' values stay in place unless the XML supplies its own.
    ''' </summary>
    Public Sub New()
      Me.listURI = "urn:xoev-de:xjustiz:codeliste:gds.ereignis.aktenzeichenmitteilung"
      Me.listVersionID = "2.0"
    End Sub

  End Class

End Namespace
