' Reads and writes the XJustiz code type Code.GDS.Familienstand as XML, extending the Code base
' class. One XmlSerializer, created on demand and cached for the class, performs every conversion.
' Serialize produces an XML string, and the string-based Deserialize rebuilds an instance from it.
' LoadFromFile reads a file into a string and passes it to Deserialize, while SaveToFile writes
' what Serialize returns. The ByRef overloads turn thrown exceptions into a False result, and the
' constructor fills in the code list URI and version.
Imports System.Xml.Serialization
Imports System.IO
Imports System.Xml

Namespace XJustiz.V2_4_0

  ''' <summary>
  ''' GDS Familienstand
  ''' URI: urn:xoev-de:xjustiz:codeliste:gds.familienstand, Version: 2.0
  ''' </summary>
  <System.SerializableAttribute(),
   System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),
   System.Diagnostics.DebuggerStepThroughAttribute(),
   System.ComponentModel.DesignerCategoryAttribute("code"),
   System.Xml.Serialization.XmlTypeAttribute([TypeName]:="Code.GDS.Familienstand", [Namespace]:="http://www.xjustiz.de")>
  Public Class CodeGDSFamilienstand
    Inherits Code

#Region "Serialisierung"
    ''' <remarks/>
    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

    ''' <remarks/>
    Private Shared ReadOnly Property Serializer As System.Xml.Serialization.XmlSerializer
      Get
        ' Lazy creation means the serializer for this type is generated only when it is first
        ' needed and then reused.
        If (sSerializer Is Nothing) Then sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeGDSFamilienstand))
        Return sSerializer
      End Get
    End Property

    ''' <summary>Serialisiert die Klasseninstanz in einen Xml-String.</summary>
    ''' <remarks></remarks>
    Public Overridable Overloads Function Serialize() As String

      ' Starting as Nothing lets the Finally block skip objects that were never created.
      Dim xmlTextReader As System.IO.StreamReader = Nothing
      Dim memoryStream As System.IO.MemoryStream = Nothing
      Try
        memoryStream = New System.IO.MemoryStream()
        Dim xmlWriterSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
        ' Default XmlWriterSettings give UTF-8 output with an XML declaration.
        Dim xmlWriter As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(memoryStream, xmlWriterSettings)
        Serializer.Serialize(xmlWriter, Me)
        ' The position must go back to 0 after writing, or ReadToEnd would find nothing to read.
        memoryStream.Seek(0, System.IO.SeekOrigin.Begin)
        xmlTextReader = New System.IO.StreamReader(memoryStream)
        Return xmlTextReader.ReadToEnd()
      Finally
        ' Disposing the reader first also closes the memory stream it wraps.
        If Not (xmlTextReader Is Nothing) Then xmlTextReader.Dispose()
        If Not (memoryStream Is Nothing) Then memoryStream.Dispose()
      End Try

    End Function

    ''' <summary>Deserialisiert ein Xml-Dokument in eine Instanz dieser Klasse.</summary>
    ''' <remarks></remarks>
    Public Shared Function Deserialize(input As String, ByRef obj As CodeGDSFamilienstand, ByRef exception As System.Exception) As Boolean
      ' Resetting both outputs ensures obj is Nothing and exception is set whenever False is
      ' returned.
      exception = Nothing
      obj = Nothing
      Try
        ' Any exception thrown while parsing is caught below instead of reaching the caller.
        obj = CodeGDSFamilienstand.Deserialize(input)
        Return True
      Catch ex As System.Exception
        exception = ex
        Return False
      End Try
    End Function

    ''' <summary>
    ''' Calls the three-argument version and discards the exception.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As CodeGDSFamilienstand) As Boolean
      Dim exception As System.Exception = Nothing
      Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(input As String) As CodeGDSFamilienstand
      Dim stringReader As System.IO.StringReader = Nothing
      Try
        ' XML that the serializer cannot map to this type throws an InvalidOperationException,
        ' which is not caught here.
        stringReader = New System.IO.StringReader(input)
        Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(stringReader)), CodeGDSFamilienstand)
      Finally
        If Not (stringReader Is Nothing) Then stringReader.Dispose()
      End Try
    End Function

    ''' <remarks/>
    Public Shared Function Deserialize(s As System.IO.Stream) As CodeGDSFamilienstand
      ' Reads from wherever the stream is positioned and leaves it open for the caller to dispose.
      Return CType(Serializer.Deserialize(s), CodeGDSFamilienstand)
    End Function

    ''' <summary>Serialisiert eine Instanz dieser Klasse in eine Datei.</summary>
    ''' <remarks></remarks>
    Public Overridable Overloads Function SaveToFile(fileName As String, ByRef exception As System.Exception) As Boolean
      ' Returns False with the caught exception instead of letting write or serialization errors
      ' propagate.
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
        ' The string is produced before the file is opened, so a failed serialization leaves the
        ' target file as it was.
        Dim xmlString As String = Serialize()
        Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
        ' CreateText replaces any existing file at this path and writes UTF-8 text.
        streamWriter = xmlFile.CreateText()
        streamWriter.WriteLine(xmlString)
        streamWriter.Close()
      Finally
        If Not (streamWriter Is Nothing) Then streamWriter.Dispose()
      End Try
    End Sub

    ''' <summary>Deserialisiert ein Xml-Dokument aus einer Datei in eine Instanz dieser Klasse.
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSFamilienstand, ByRef exception As System.Exception) As Boolean
      ' As with Deserialize, the outputs are cleared first so a failed load yields obj = Nothing.
      exception = Nothing
      obj = Nothing
      Try
        obj = CodeGDSFamilienstand.LoadFromFile(fileName)
        Return True
      Catch ex As System.Exception
        exception = ex
        Return False
      End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSFamilienstand) As Boolean
      Dim exception As System.Exception = Nothing
      Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(fileName As String) As CodeGDSFamilienstand
      Dim file As System.IO.FileStream = Nothing
      Dim streamReader As System.IO.StreamReader = Nothing
      Try
        ' Requires an existing file; otherwise FileNotFoundException is raised and caught by the
        ' ByRef overloads.
        file = New System.IO.FileStream(fileName, FileMode.Open, FileAccess.Read)
        streamReader = New System.IO.StreamReader(file)
        Dim xmlString As String = streamReader.ReadToEnd()
        ' Handles are closed before parsing, so the file is not held open while the XML is
        ' deserialized.
        streamReader.Close()
        file.Close()
        Return CodeGDSFamilienstand.Deserialize(xmlString)
      Finally
        If Not (file Is Nothing) Then file.Dispose()
        If Not (streamReader Is Nothing) Then streamReader.Dispose()
      End Try
    End Function

#End Region

    ''' <summary>
    ''' Presets the code list URI and version; when the serializer creates an instance, values
    ''' present in the XML replace them.
    ''' </summary>
    Public Sub New()
      Me.listURI = "urn:xoev-de:xjustiz:codeliste:gds.familienstand"
      Me.listVersionID = "2.0"
    End Sub

  End Class

End Namespace
