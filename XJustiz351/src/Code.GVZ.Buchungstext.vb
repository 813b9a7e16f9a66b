' Converts an instance of this code class to and from indented XML, either as a string, from a
' stream or through a file on disk. A single XmlSerializer is created lazily by SerializerXml and
' then shared by every call and instance. The Boolean overloads of Deserialize, SaveToFile and
' LoadFromFile call their throwing counterparts and translate any exception into a False result,
' optionally handing the exception back through a ByRef parameter. SaveToFile goes through
' Serialize, and LoadFromFile goes through the string overload of Deserialize.
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

''' <summary>
''' Code.GVZ.Buchungstext
''' </summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace] := "http://www.xjustiz.de", TypeName:="Code.GVZ.Buchungstext")> _
Public Class CodeGVZBuchungstext
  Inherits Code

  ''' <summary>
  ''' Shared, lazily filled serializer instance for this type; it is Nothing until the first read of
  ''' SerializerXml.
  ''' </summary>
  Private Shared _serializerXml As XmlSerializer

#Region "Serialization"

  Private Shared ReadOnly Property SerializerXml As XmlSerializer
    Get
      ' The serializer is created once on first demand and reused by all later serialize and
      ' deserialize calls.
      If _serializerXml Is Nothing Then
        _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(CodeGVZBuchungstext))
      End If

      Return _serializerXml
    End Get
  End Property

  ''' <summary>
  '''Serializes current CodeGVZBuchungstext object into an XML document
  '''</summary>
  '''<returns>string XML value</returns>
  Public Shadows Overridable Function Serialize() As String

    ' Kept outside the Try so the Finally block can dispose the reader and the stream even if
    ' creating or writing them failed midway.
    Dim Xml As StreamReader = Nothing
    Dim Ms As MemoryStream = Nothing

    Try
      Ms = New MemoryStream
      Dim settings As New XmlWriterSettings
      ' The two-space indentation and the new line per attribute make the produced text multi-line
      ' rather than a single line.
      settings.Indent = True
      settings.IndentChars = "  "
      settings.NewLineOnAttributes = True
      Dim w As XmlWriter = XmlWriter.Create(Ms, settings)
      SerializerXml.Serialize(w, Me)

      ' Rewinding is needed because writing left the position at the end of the data; ReadToEnd
      ' would otherwise return nothing.
      Ms.Seek(0, SeekOrigin.Begin)
      Xml = New StreamReader(Ms)

      Return Xml.ReadToEnd
    Finally
      If Xml IsNot Nothing Then
        Xml.Dispose()
      End If

      If Ms IsNot Nothing Then
        Ms.Dispose()
      End If
    End Try

  End Function

  ''' <summary>
  '''Deserializes workflow markup into an CodeGVZBuchungstext object
  '''</summary>
  '''<param name="input">string workflow markup to deserialize</param>
  '''<param name="obj">Output CodeGVZBuchungstext object</param>
  '''<param name="exception">output Exception value if deserialize failed</param>
  '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
  Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGVZBuchungstext, ByRef exception As Exception) As Boolean

    ' Cleared up front so that a failed call always leaves obj as Nothing and exception set to
    ' what was thrown.
    exception = Nothing
    obj = Nothing

    ' Any exception from the XML reader or the serializer is caught, so this overload never throws
    ' for bad input.
    Try
      obj = Deserialize(input)
      Return True

    Catch ex As Exception

      exception = ex

      Return False

    End Try

  End Function

  ''' <summary>
  '''Deserializes workflow markup into an CodeGVZBuchungstext object
  '''</summary>
  '''<param name="obj">Output CodeGVZBuchungstext object</param>
  '''<param name="input">string workflow markup to deserialize</param>
  '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
  Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGVZBuchungstext) As Boolean

    ' The exception is received into a local and discarded, leaving only the Boolean for the
    ' caller.
    Dim exc As Exception = Nothing
    Return Deserialize(input, obj, exc)

  End Function

  Public Shared Function Deserialize(ByVal input As String) As CodeGVZBuchungstext

    Dim sr As StringReader = Nothing

    Try
      sr = New StringReader(input)
      ' A Nothing input throws ArgumentNullException from StringReader; invalid XML throws from
      ' the serializer, and neither is caught in this overload.
      Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)), CodeGVZBuchungstext)
    Finally
      If sr IsNot Nothing Then
        sr.Dispose()
      End If
    End Try

  End Function

  ''' <summary>
  ''' The serializer reads from the stream's current position; the stream is not disposed here and
  ''' remains owned by the caller.
  ''' </summary>
  Public Shared Function Deserialize(ByVal s As Stream) As CodeGVZBuchungstext

    Return CType(SerializerXml.Deserialize(s), CodeGVZBuchungstext)

  End Function

  ''' <summary>
  ''' Shadows hides the base member from Code, so which SaveToFile runs depends on the declared type
  ''' of the variable it is called through.
  ''' </summary>
  Public Shadows Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean

    exception = Nothing

    Try
      SaveToFile(fileName)
      Return True

    Catch e As Exception
      exception = e
      Return False
    End Try

  End Function

  Public Shadows Overridable Sub SaveToFile(ByVal fileName As String)

    Dim sw As StreamWriter = Nothing

    Try
      ' The XML is produced first, so a serialization error is raised before any existing file is
      ' truncated.
      Dim output As String = Me.Serialize

      Dim info As System.IO.FileInfo = New System.IO.FileInfo(fileName)

      ' CreateText overwrites an existing file or creates a new one as UTF-8, and fails if the
      ' folder is missing.
      sw = info.CreateText
      ' The file ends with a line break after the XML.
      sw.WriteLine(output)
      sw.Close()
    Finally
      ' After a normal Close this second dispose has no effect; it closes the writer only when an
      ' exception skipped Close.
      If sw IsNot Nothing Then
        sw.Dispose()
      End If
    End Try

  End Sub

  ''' <summary>
  ''' Yields False and the caught exception when opening, reading or parsing fails; obj is then
  ''' Nothing.
  ''' </summary>
  Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGVZBuchungstext, ByRef exception As Exception) As Boolean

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

  Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGVZBuchungstext) As Boolean

    Dim exc As Exception = Nothing
    Return LoadFromFile(fileName, obj, exc)

  End Function

  Public Shared Function LoadFromFile(ByVal fileName As String) As CodeGVZBuchungstext

    Dim fs As FileStream = Nothing
    Dim sr As StreamReader = Nothing

    Try

      ' Opening with FileMode.Open throws FileNotFoundException for a missing file, and read
      ' access suffices.
      fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
      sr = New StreamReader(fs)

      Dim x As String = sr.ReadToEnd()

      ' The file is closed before parsing begins, so the handle is not held during
      ' deserialization.
      sr.Close()
      fs.Close()

      ' Reuses the string overload, so files and strings go through the same XmlReader path.
      Return Deserialize(x)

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
