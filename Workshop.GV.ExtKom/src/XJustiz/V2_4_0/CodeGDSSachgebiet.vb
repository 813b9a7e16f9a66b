' Reads and writes values of the gds.sachgebiet code list as XML, whether in memory, in a stream
' or on disk. A lazily created XmlSerializer held in a shared field does all the conversion.
' SaveToFile calls Serialize, and LoadFromFile reads the file into a string and hands it to
' Deserialize(String). The Boolean overloads catch every exception from the throwing versions and
' return False instead.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Xml
Imports System.Xml.Serialization

Namespace XJustiz.V2_4_0

	''' <summary>
	''' Code-Liste für Sachgebiete
	''' </summary>
	<Serializable>
  <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0")> _
  <System.Diagnostics.DebuggerStepThroughAttribute()> _
  <System.ComponentModel.DesignerCategoryAttribute("code")> _
  <System.Xml.Serialization.XmlTypeAttribute("Code.GDS.Sachgebiet", [Namespace]:="http://www.xjustiz.de")> _
  Public Class CodeGDSSachgebiet
    Inherits Code

    ''' <summary>
    ''' One serializer is kept per class rather than per instance. It is Nothing until first
    ''' requested through Serializer.
    ''' </summary>
    Private Shared sSerializer As XmlSerializer
    Private Shared ReadOnly Property Serializer As XmlSerializer
      Get
        ' Creation happens only on the first call. Every later call returns the same cached
        ' object, so the cost of building the serializer is paid once.
        If sSerializer Is Nothing Then
          Dim xmlSerializerFactory As New XmlSerializerFactory
          sSerializer = xmlSerializerFactory.CreateSerializer(GetType(CodeGDSSachgebiet))
        End If

        Return sSerializer
      End Get
    End Property

    ''' <summary>
    ''' Produces the XML text of Me. The default XmlWriterSettings give unindented output that
    ''' starts with an XML declaration. The bytes go to a MemoryStream and are read back through a
    ''' StreamReader.
    ''' </summary>
    Public Overridable Overloads Function Serialize() As String
      Dim aSerializedXML As String
      Dim rd As System.IO.StreamReader = Nothing
      Dim ms As System.IO.MemoryStream = Nothing
      Try
        ms = New System.IO.MemoryStream

        Dim xws As New XmlWriterSettings
        Dim xmlWriter As XmlWriter = XmlWriter.Create(ms, xws)

        Serializer.Serialize(xmlWriter, Me)
        ' The stream must be rewound to the start before reading. Otherwise the reader starts at
        ' the end and the method returns "".
        ms.Seek(0, System.IO.SeekOrigin.Begin)
        rd = New System.IO.StreamReader(ms)
        aSerializedXML = rd.ReadToEnd()
        Return aSerializedXML
      Finally
        ' The reader closes its underlying MemoryStream when disposed, so disposing ms afterwards
        ' has no further effect.
        If rd IsNot Nothing Then
          rd.Dispose()
        End If

        If ms IsNot Nothing Then
          ms.Dispose()
        End If
      End Try
    End Function

    ''' <summary>
    ''' Never throws for bad input. For example, if input is "&lt;x/&gt;", the serializer rejects
    ''' the unexpected root, and the method returns False with obj Nothing and exception set.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As [CodeGDSSachgebiet], ByRef exception As System.Exception) As Boolean

      exception = Nothing
      obj = Nothing

      Try
        obj = Deserialize(input)
        Deserialize = True
      Catch ex As System.Exception
        exception = ex
        Deserialize = False
      End Try

    End Function
    ''' <summary>
    ''' Wraps the three-argument overload and throws away the exception, leaving only the Boolean
    ''' result and obj.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As [CodeGDSSachgebiet]) As Boolean
      Dim exception As System.Exception = Nothing
      Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Lets exceptions propagate. Passing Nothing fails when the StringReader is constructed, and
    ''' XML that doesn't match this type fails in the serializer.
    ''' </summary>
    Public Shared Function Deserialize(input As String) As [CodeGDSSachgebiet]
      Dim rd As System.IO.StringReader = Nothing
      Try
        rd = New System.IO.StringReader(input)
        Return CType(Serializer.Deserialize(XmlReader.Create(rd)), [CodeGDSSachgebiet])
      Finally
        If rd IsNot Nothing Then
          rd.Dispose()
        End If
      End Try
    End Function

    ''' <summary>
    ''' Parsing starts at whatever position the stream is at. The stream is left open and
    ''' unmoved-back here, and the caller must dispose it.
    ''' </summary>
    Public Shared Function Deserialize(s As System.IO.Stream) As CodeGDSSachgebiet
      Return CType(Serializer.Deserialize(s), [CodeGDSSachgebiet])
    End Function

    ''' <summary>
    ''' Serializes current CodeGDSSachgebiet object into file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Overloads Function SaveToFile(fileName As String, ByRef exception As System.Exception) As Boolean
      ' Reset before the attempt, so after a successful save exception is always Nothing.
      exception = Nothing

      Try
        SaveToFile(fileName)
        SaveToFile = True
      Catch e As System.Exception
        exception = e
        SaveToFile = False
      End Try
    End Function

    ''' <summary>
    ''' Serialize runs first, so if it throws, the file is not created or truncated. After that,
    ''' CreateText overwrites an existing file, and WriteLine appends a line break after the XML.
    ''' </summary>
    Public Overridable Overloads Sub SaveToFile(fileName As String)
      Dim streamWriter As System.IO.StreamWriter = Nothing
      Try
        Dim xmlString As String = Serialize()
        Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
        streamWriter = xmlFile.CreateText()
        streamWriter.WriteLine(xmlString)
        streamWriter.Close()
      Finally
        If streamWriter IsNot Nothing Then
          streamWriter.Dispose()
        End If
      End Try
    End Sub

    ''' <summary>
    ''' Deserializes xml markup from file into an CodeGDSSachgebiet object
    ''' </summary>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="obj">Output CodeGDSSachgebiet object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeGDSSachgebiet, ByRef exception As System.Exception) As Boolean
      ' Resetting obj first ensures a failed load leaves it Nothing rather than the caller's
      ' earlier value.
      exception = Nothing
      obj = Nothing

      Try
        obj = LoadFromFile(fileName)
        LoadFromFile = True
      Catch ex As System.Exception
        exception = ex
        LoadFromFile = False
      End Try
    End Function
    ''' <summary>
    ''' Boolean form without the exception output. It delegates to the overload above.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As [CodeGDSSachgebiet]) As Boolean
      Dim exception As System.Exception = Nothing
      Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Requires the file to exist because of FileMode.Open. The text is read in full, and both
    ''' streams are closed before parsing, so the file isn't held open while Deserialize(String)
    ''' runs.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String) As CodeGDSSachgebiet
      Dim file As System.IO.FileStream = Nothing
      Dim sr As System.IO.StreamReader = Nothing
      Try
        file = New System.IO.FileStream(fileName, FileMode.Open, FileAccess.Read)
        sr = New System.IO.StreamReader(file)
        Dim xmlString As String = sr.ReadToEnd()
        sr.Close()
        file.Close()

        Return Deserialize(xmlString)
      Finally
        ' On the success path both streams are already closed, and Dispose after Close is a no-op.
        ' This block matters when reading throws part way.
        If file IsNot Nothing Then
          file.Dispose()
        End If

        If sr IsNot Nothing Then
          sr.Dispose()
        End If
      End Try
    End Function

    ''' <summary>
    ''' XmlSerializer calls this parameterless constructor before filling an object from XML, so
    ''' every instance, new or deserialized, starts with this list URI and version in the fields
    ''' inherited from Code.
    ''' </summary>
    Public Sub New()
      listURI = "urn:xoev-de:xjustiz:codeliste:gds.sachgebiet"
      listVersionID = "2.1"
    End Sub

  End Class

End Namespace
