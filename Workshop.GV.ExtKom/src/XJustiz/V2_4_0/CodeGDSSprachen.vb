' Converts values of the gds.sprachen code list to and from XML text. One shared XmlSerializer,
' created lazily, performs every conversion. String, stream and file overloads build on each
' other: file saving goes through Serialize, and file loading ends in Deserialize(String). Each
' Boolean overload catches all exceptions from its throwing counterpart and returns False.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Xml
Imports System.Xml.Serialization

Namespace XJustiz.V2_4_0

	''' <summary>
	''' Code-Liste für Sprachkürzel
	''' </summary>
	<Serializable>
  <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0")> _
  <System.Diagnostics.DebuggerStepThroughAttribute()> _
  <System.ComponentModel.DesignerCategoryAttribute("code")> _
  <System.Xml.Serialization.XmlTypeAttribute("Code.GDS.Sprachen", [Namespace]:="http://www.xjustiz.de")> _
  Public Class CodeGDSSprachen
    Inherits Code

    ''' <summary>
    ''' Holds the serializer for all instances of this class. It remains Nothing until the
    ''' Serializer property is read for the first time.
    ''' </summary>
    Private Shared sSerializer As XmlSerializer
    Private Shared ReadOnly Property Serializer As XmlSerializer
      Get
        ' The check makes creation happen once. Later calls reuse the cached serializer instead of
        ' rebuilding it, which is costly.
        If sSerializer Is Nothing Then
          Dim xmlSerializerFactory As New XmlSerializerFactory
          sSerializer = xmlSerializerFactory.CreateSerializer(GetType(CodeGDSSprachen))
        End If

        Return sSerializer
      End Get
    End Property

    ''' <summary>
    ''' Returns Me as an XML string. The default XmlWriterSettings produce an XML declaration and
    ''' unindented output, written to a MemoryStream and read back with a StreamReader.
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
        ' The position is at the end after writing. Resetting it to 0 is what lets ReadToEnd
        ' return the XML rather than "".
        ms.Seek(0, System.IO.SeekOrigin.Begin)
        rd = New System.IO.StreamReader(ms)
        aSerializedXML = rd.ReadToEnd()
        Return aSerializedXML
      Finally
        ' The StreamReader closes ms when it is disposed, so the second dispose on ms is harmless.
        If rd IsNot Nothing Then
          rd.Dispose()
        End If

        If ms IsNot Nothing Then
          ms.Dispose()
        End If
      End Try
    End Function

    ''' <summary>
    ''' Swallows any exception. With input that isn't XML, for example "abc", the result is False,
    ''' obj stays Nothing and exception holds the serializer's error.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As [CodeGDSSprachen], ByRef exception As System.Exception) As Boolean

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
    ''' Same behaviour as the overload above, with the exception discarded.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As [CodeGDSSprachen]) As Boolean
      Dim exception As System.Exception = Nothing
      Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Exceptions reach the caller. Nothing input throws from the StringReader constructor, and XML
    ''' that isn't a valid CodeGDSSprachen throws from the serializer.
    ''' </summary>
    Public Shared Function Deserialize(input As String) As [CodeGDSSprachen]
      Dim rd As System.IO.StringReader = Nothing
      Try
        rd = New System.IO.StringReader(input)
        Return CType(Serializer.Deserialize(XmlReader.Create(rd)), [CodeGDSSprachen])
      Finally
        If rd IsNot Nothing Then
          rd.Dispose()
        End If
      End Try
    End Function

    ''' <summary>
    ''' Deserializes from the stream's current position. The stream is neither rewound nor disposed
    ''' here; that stays with the caller.
    ''' </summary>
    Public Shared Function Deserialize(s As System.IO.Stream) As CodeGDSSprachen
      Return CType(Serializer.Deserialize(s), [CodeGDSSprachen])
    End Function

    ''' <summary>
    ''' Serializes current CodeGDSSprachen object into file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Overloads Function SaveToFile(fileName As String, ByRef exception As System.Exception) As Boolean
      ' Cleared up front, so it is set only when SaveToFile(fileName) threw.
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
    ''' Calls Serialize before opening the file, so a failed serialization leaves an existing file
    ''' intact. CreateText truncates or creates the file, and WriteLine puts a line break after the
    ''' XML.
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
    ''' Deserializes xml markup from file into an CodeGDSSprachen object
    ''' </summary>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="obj">Output CodeGDSSprachen object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeGDSSprachen, ByRef exception As System.Exception) As Boolean
      ' Outputs are reset first. A failed load, whether from a missing file or bad XML, returns
      ' False with obj Nothing.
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
    ''' Shorthand overload that ignores the exception.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As [CodeGDSSprachen]) As Boolean
      Dim exception As System.Exception = Nothing
      Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' The file must already exist for FileMode.Open. Its full text is read and both streams are
    ''' closed before parsing starts, so the file is released before Deserialize(String) runs.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String) As CodeGDSSprachen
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
        ' If reading throws, these calls release the streams. On success they follow Close and do
        ' nothing more.
        If file IsNot Nothing Then
          file.Dispose()
        End If

        If sr IsNot Nothing Then
          sr.Dispose()
        End If
      End Try
    End Function

    ''' <summary>
    ''' Runs both for new objects and before XmlSerializer fills one from XML, so this list URI and
    ''' version in the fields inherited from Code are the initial values either way.
    ''' </summary>
    Public Sub New()
      listURI = "urn:xoev-de:xjustiz:codeliste:gds.sprachen"
      listVersionID = "2.0"
    End Sub

  End Class

End Namespace
