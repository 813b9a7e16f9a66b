' Converts a value of type CodeZVSTRZinsmethodeTyp3 to and from XML text, either in memory or
' through a file. Every path goes through one XmlSerializer that the class shares. SaveToFile
' calls Serialize and writes the resulting string. LoadFromFile reads the whole file and passes
' the text to the string overload of Deserialize. The Boolean overloads wrap the throwing ones,
' catch any exception and hand it back through a ByRef argument instead.
Imports System.Xml.Serialization

<System.Serializable()> _
<System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.9037.0")> _
<XmlType(TypeName:="Code.ZVSTR.Zinsmethode.Typ3", Namespace:="http://www.xjustiz.de")> _
<System.ComponentModel.DesignerCategory("code")> _
Public Class CodeZVSTRZinsmethodeTyp3 : Inherits Code

  ''' <summary>
  ''' Shared by all instances of the class. SerializerXml builds it on first use and reuses it for
  ''' every later call rather than creating a new one each time.
  ''' </summary>
  Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
  Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
    Get
      If (_serializerXml Is Nothing) Then
        _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeZVSTRZinsmethodeTyp3))
      End If
      Return _serializerXml
    End Get
  End Property

#Region "Serialize/Deserialize XML"

  Public Overridable Function Serialize() As String
    Dim saveStream As System.IO.StreamReader = Nothing
    Dim ms As System.IO.MemoryStream = Nothing

    Try
      ms = New System.IO.MemoryStream()
      Dim Settings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
      Dim XmlWriter As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, Settings)

      ' The object is written into the memory stream with default XmlWriterSettings.
      SerializerXml.Serialize(XmlWriter, Me)

      ' The stream is rewound to position 0 so that the StreamReader returns the whole document
      ' from its start.
      ms.Seek(0, System.IO.SeekOrigin.Begin)
      saveStream = New System.IO.StreamReader(ms)
      Serialize = saveStream.ReadToEnd()

    Finally
      ' The reader is disposed before the memory stream it wraps. Both are checked for Nothing
      ' because the Try can fail before either one exists.
      If (Not saveStream Is Nothing) Then saveStream.Dispose()
      If (Not ms Is Nothing) Then ms.Dispose()
    End Try

  End Function

  ''' <summary>
  ''' This overload never throws. On failure it returns False, leaves obj as Nothing and hands back
  ''' the caught exception. On success exception stays Nothing.
  ''' </summary>
  Public Overloads Shared Function Deserialize(input As String, ByRef obj As CodeZVSTRZinsmethodeTyp3, ByRef exception As System.Exception) As Boolean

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

  Public Overloads Shared Function Deserialize(input As String, ByRef obj As CodeZVSTRZinsmethodeTyp3) As Boolean

    ' Nothing is passed as the exception target, so the error itself is dropped and only the
    ' Boolean reports a failure.
    Return Deserialize(input, obj, Nothing)

  End Function

  Public Overloads Shared Function Deserialize(input As String) As CodeZVSTRZinsmethodeTyp3

    Dim stringReader As System.IO.StringReader = Nothing

    Try
      stringReader = New System.IO.StringReader(input)
      Deserialize = CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)), CodeZVSTRZinsmethodeTyp3)
    Finally
      If (Not stringReader Is Nothing) Then stringReader.Dispose()
    End Try

  End Function

  ''' <summary>
  ''' Reads from the stream's current position and leaves the stream open, so the caller keeps
  ''' ownership and must dispose it.
  ''' </summary>
  Public Overloads Shared Function Deserialize(s As System.IO.Stream) As CodeZVSTRZinsmethodeTyp3

    Return CType(SerializerXml.Deserialize(s), CodeZVSTRZinsmethodeTyp3)

  End Function

  Public Overridable Function SaveToFile(fileName As String, ByRef exception As System.Exception) As Boolean

    exception = Nothing

    Try
      SaveToFile(fileName)
      SaveToFile = True
    Catch e As System.Exception
      exception = e
      SaveToFile = False
    End Try

  End Function

  Public Overridable Sub SaveToFile(fileName As String)
    Dim streamWriter As System.IO.StreamWriter = Nothing

    Try
      Dim xmlString As String = Serialize()
      Dim xmlfile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
      ' CreateText creates the file or overwrites an existing one, and WriteLine adds a line break
      ' after the XML.
      streamWriter = xmlfile.CreateText()
      streamWriter.WriteLine(xmlString)
      streamWriter.Close()
    Finally
      If (Not streamWriter Is Nothing) Then streamWriter.Dispose()
    End Try

  End Sub

  Public Overloads Shared Function LoadFromFile(fileName As String, ByRef obj As CodeZVSTRZinsmethodeTyp3, ByRef exception As System.Exception) As Boolean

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

  Public Overloads Shared Function LoadFromFile(fileName As String, ByRef obj As CodeZVSTRZinsmethodeTyp3) As Boolean

    Return LoadFromFile(fileName, obj, Nothing)

  End Function

  ''' <summary>
  ''' The whole file is read as text and closed before parsing, so it is released before Deserialize
  ''' runs. A missing file throws from the FileStream constructor because FileMode.Open does not
  ''' create one.
  ''' </summary>
  Public Overloads Shared Function LoadFromFile(fileName As String) As CodeZVSTRZinsmethodeTyp3

    Dim file As System.IO.FileStream = Nothing
    Dim sr As System.IO.StreamReader = Nothing

    Try
      file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
      sr = New System.IO.StreamReader(file)
      Dim XmlString As String = sr.ReadToEnd()
      sr.Close()

      file.Close()

      LoadFromFile = Deserialize(XmlString)
    Finally
      If (Not file Is Nothing) Then file.Dispose()
      If (Not sr Is Nothing) Then sr.Dispose()
    End Try

  End Function

#End Region

End Class
