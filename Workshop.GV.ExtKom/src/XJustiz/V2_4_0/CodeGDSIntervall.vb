' Converts the XJustiz type Code.GDS.Intervall to XML and back, extending the Code base class. One
' XmlSerializer for this class, created on first use, is shared by all calls. Serialize returns a
' string, and the string overload of Deserialize parses one; the stream, file and ByRef overloads
' all lead to these. The ByRef wrappers catch exceptions and return False. The constructor presets
' list values that use the gds.zinsmerkmal code list URI, matching the summary above.
Imports System.Xml.Serialization
Imports System.IO
Imports System.Xml

Namespace XJustiz.V2_4_0

  ''' <summary>
  ''' GDS Zinsmerkmal
  ''' URI: urn:xoev-de:xjustiz:codeliste:gds.zinsmerkmal, Version: 2.0
  ''' </summary>
  <System.SerializableAttribute(),
   System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),
   System.Diagnostics.DebuggerStepThroughAttribute(),
   System.ComponentModel.DesignerCategoryAttribute("code"),
   System.Xml.Serialization.XmlTypeAttribute([TypeName]:="Code.GDS.Intervall", [Namespace]:="http://www.xjustiz.de")>
  Public Class CodeGDSIntervall
    Inherits Code

#Region "Serialisierung"
    ''' <remarks/>
    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

    ''' <remarks/>
    Private Shared ReadOnly Property Serializer As System.Xml.Serialization.XmlSerializer
      Get
        ' Created once on first access and reused for every later serialization of this type.
        If (sSerializer Is Nothing) Then sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeGDSIntervall))
        Return sSerializer
      End Get
    End Property

    ''' <summary>Serialisiert die Klasseninstanz in einen Xml-String.</summary>
    ''' <remarks></remarks>
    Public Overridable Overloads Function Serialize() As String

      ' Both start as Nothing so the Finally block disposes only what was created.
      Dim xmlTextReader As System.IO.StreamReader = Nothing
      Dim memoryStream As System.IO.MemoryStream = Nothing
      Try
        memoryStream = New System.IO.MemoryStream()
        Dim xmlWriterSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
        ' Default settings make the writer produce UTF-8 bytes beginning with an XML declaration.
        Dim xmlWriter As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(memoryStream, xmlWriterSettings)
        Serializer.Serialize(xmlWriter, Me)
        ' The written stream is positioned at its end, so it has to be rewound before reading or
        ' the result would be empty.
        memoryStream.Seek(0, System.IO.SeekOrigin.Begin)
        xmlTextReader = New System.IO.StreamReader(memoryStream)
        Return xmlTextReader.ReadToEnd()
      Finally
        ' Disposing the reader closes the memory stream, so the following Dispose has no further
        ' effect.
        If Not (xmlTextReader Is Nothing) Then xmlTextReader.Dispose()
        If Not (memoryStream Is Nothing) Then memoryStream.Dispose()
      End Try

    End Function

    ''' <summary>Deserialisiert ein Xml-Dokument in eine Instanz dieser Klasse.</summary>
    ''' <remarks></remarks>
    Public Shared Function Deserialize(input As String, ByRef obj As CodeGDSIntervall, ByRef exception As System.Exception) As Boolean
      ' Both outputs are reset first so obj is Nothing whenever False is returned.
      exception = Nothing
      obj = Nothing
      Try
        ' A parse failure or null input raises an exception that the Catch block turns into False.
        obj = CodeGDSIntervall.Deserialize(input)
        Return True
      Catch ex As System.Exception
        exception = ex
        Return False
      End Try
    End Function

    ''' <summary>
    ''' Delegates to the three-argument overload and ignores the exception.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As CodeGDSIntervall) As Boolean
      Dim exception As System.Exception = Nothing
      Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(input As String) As CodeGDSIntervall
      Dim stringReader As System.IO.StringReader = Nothing
      Try
        ' Input the serializer cannot map raises InvalidOperationException, which propagates from
        ' this overload.
        stringReader = New System.IO.StringReader(input)
        Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(stringReader)), CodeGDSIntervall)
      Finally
        If Not (stringReader Is Nothing) Then stringReader.Dispose()
      End Try
    End Function

    ''' <remarks/>
    Public Shared Function Deserialize(s As System.IO.Stream) As CodeGDSIntervall
      ' Reading begins at the stream's current position, and the caller still owns and must close
      ' the stream.
      Return CType(Serializer.Deserialize(s), CodeGDSIntervall)
    End Function

    ''' <summary>Serialisiert eine Instanz dieser Klasse in eine Datei.</summary>
    ''' <remarks></remarks>
    Public Overridable Overloads Function SaveToFile(fileName As String, ByRef exception As System.Exception) As Boolean
      ' Reports any write or serialization error as False plus the exception.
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
        ' Serialize runs before the file is opened, so a serialization error leaves an existing
        ' file intact.
        Dim xmlString As String = Serialize()
        Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
        ' Creates or overwrites the file and writes UTF-8 text.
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
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSIntervall, ByRef exception As System.Exception) As Boolean
      ' Clears the outputs first, so a False result comes with obj = Nothing.
      exception = Nothing
      obj = Nothing
      Try
        obj = CodeGDSIntervall.LoadFromFile(fileName)
        Return True
      Catch ex As System.Exception
        exception = ex
        Return False
      End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSIntervall) As Boolean
      Dim exception As System.Exception = Nothing
      Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(fileName As String) As CodeGDSIntervall
      Dim file As System.IO.FileStream = Nothing
      Dim streamReader As System.IO.StreamReader = Nothing
      Try
        ' FileMode.Open fails with FileNotFoundException if the path does not exist.
        file = New System.IO.FileStream(fileName, FileMode.Open, FileAccess.Read)
        streamReader = New System.IO.StreamReader(file)
        Dim xmlString As String = streamReader.ReadToEnd()
        ' Reader and file are closed before deserialization, so the file is released even if
        ' parsing throws.
        streamReader.Close()
        file.Close()
        Return CodeGDSIntervall.Deserialize(xmlString)
      Finally
        If Not (file Is Nothing) Then file.Dispose()
        If Not (streamReader Is Nothing) Then streamReader.Dispose()
      End Try
    End Function

#End Region

    ''' <summary>
    ''' Sets the inherited list fields to the zinsmerkmal URI and version 2.0, and XML read by the
    ''' serializer can overwrite them.
    ''' </summary>
    Public Sub New()
      Me.listURI = "urn:xoev-de:xjustiz:codeliste:gds.zinsmerkmal"
      Me.listVersionID = "2.0"
    End Sub

  End Class

End Namespace
