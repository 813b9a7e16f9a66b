' Converts an instance of this code class to and from indented XML text, held in memory, read from
' a stream or stored in a file. Every path goes through one XmlSerializer that SerializerXml
' builds on first use and keeps in a shared field for all instances. Each Boolean-returning
' overload wraps the throwing overload of the same name: it clears its ByRef outputs first and
' turns any exception into False plus the caught exception. SaveToFile serializes before it opens
' the file, and LoadFromFile reads the whole file into a string before handing it to Deserialize.
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

''' <summary>
''' Code.GVZ.Auftragsart
''' </summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace] := "http://www.xjustiz.de", TypeName:="Code.GVZ.Auftragsart")> _
Public Class CodeGVZAuftragsart
  Inherits Code

  ''' <summary>
  ''' Cached serializer for exactly this type; it stays Nothing until SerializerXml is first read.
  ''' </summary>
  Private Shared _serializerXml As XmlSerializer

#Region "Serialization"

  Private Shared ReadOnly Property SerializerXml As XmlSerializer
    Get
      ' The serializer is built only on first access, and later calls reuse the same instance.
      If _serializerXml Is Nothing Then
        _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(CodeGVZAuftragsart))
      End If

      Return _serializerXml
    End Get
  End Property

  ''' <summary>
  '''Serializes current CodeGVZAuftragsart object into an XML document
  '''</summary>
  '''<returns>string XML value</returns>
  Public Shadows Overridable Function Serialize() As String

    ' Declared outside the Try so the Finally block can dispose whichever of the two objects was
    ' created before a failure.
    Dim Xml As StreamReader = Nothing
    Dim Ms As MemoryStream = Nothing

    Try
      Ms = New MemoryStream
      Dim settings As New XmlWriterSettings
      ' Output is pretty-printed with two-space indentation, and NewLineOnAttributes puts each
      ' attribute of an element on its own line.
      settings.Indent = True
      settings.IndentChars = "  "
      settings.NewLineOnAttributes = True
      Dim w As XmlWriter = XmlWriter.Create(Ms, settings)
      SerializerXml.Serialize(w, Me)

      ' The writer leaves the stream position at the end of what it wrote, so without rewinding to
      ' 0, ReadToEnd would return an empty string.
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
  '''Deserializes workflow markup into an CodeGVZAuftragsart object
  '''</summary>
  '''<param name="input">string workflow markup to deserialize</param>
  '''<param name="obj">Output CodeGVZAuftragsart object</param>
  '''<param name="exception">output Exception value if deserialize failed</param>
  '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
  Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGVZAuftragsart, ByRef exception As Exception) As Boolean

    ' Both outputs are reset before the attempt, so on failure obj is Nothing and only exception
    ' carries the cause.
    exception = Nothing
    obj = Nothing

    ' Malformed XML or an unexpected root element raises an exception here, which this overload
    ' reports as False instead of rethrowing.
    Try
      obj = Deserialize(input)
      Return True

    Catch ex As Exception

      exception = ex

      Return False

    End Try

  End Function

  ''' <summary>
  '''Deserializes workflow markup into an CodeGVZAuftragsart object
  '''</summary>
  '''<param name="obj">Output CodeGVZAuftragsart object</param>
  '''<param name="input">string workflow markup to deserialize</param>
  '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
  Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGVZAuftragsart) As Boolean

    ' The caught exception is dropped, so the caller learns only success or failure.
    Dim exc As Exception = Nothing
    Return Deserialize(input, obj, exc)

  End Function

  Public Shared Function Deserialize(ByVal input As String) As CodeGVZAuftragsart

    Dim sr As StringReader = Nothing

    Try
      sr = New StringReader(input)
      ' A Nothing input makes the StringReader constructor throw ArgumentNullException, which
      ' reaches the caller of this overload.
      Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)), CodeGVZAuftragsart)
    Finally
      If sr IsNot Nothing Then
        sr.Dispose()
      End If
    End Try

  End Function

  ''' <summary>
  ''' The stream is read from its current position and is neither rewound nor disposed here, so the
  ''' caller keeps ownership of it.
  ''' </summary>
  Public Shared Function Deserialize(ByVal s As Stream) As CodeGVZAuftragsart

    Return CType(SerializerXml.Deserialize(s), CodeGVZAuftragsart)

  End Function

  ''' <summary>
  ''' Shadows hides the same-named member of Code, so a call through a variable typed as Code
  ''' reaches the base member and not this one.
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
      ' Serialization happens before the file is touched, so a serialization failure leaves any
      ' existing file unchanged.
      Dim output As String = Me.Serialize

      Dim info As System.IO.FileInfo = New System.IO.FileInfo(fileName)

      ' CreateText creates the file or truncates an existing one and writes UTF-8 text; it throws
      ' if the directory does not exist.
      sw = info.CreateText
      ' WriteLine adds a line terminator after the XML text.
      sw.WriteLine(output)
      sw.Close()
    Finally
      ' This Dispose matters only when an exception skipped the Close above; disposing an already
      ' closed writer does nothing.
      If sw IsNot Nothing Then
        sw.Dispose()
      End If
    End Try

  End Sub

  ''' <summary>
  ''' Returns False together with the exception when the file cannot be opened or its content cannot
  ''' be deserialized, and obj is Nothing then.
  ''' </summary>
  Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGVZAuftragsart, ByRef exception As Exception) As Boolean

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

  Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGVZAuftragsart) As Boolean

    Dim exc As Exception = Nothing
    Return LoadFromFile(fileName, obj, exc)

  End Function

  Public Shared Function LoadFromFile(ByVal fileName As String) As CodeGVZAuftragsart

    Dim fs As FileStream = Nothing
    Dim sr As StreamReader = Nothing

    Try

      ' FileMode.Open requires the file to exist and throws FileNotFoundException otherwise;
      ' read-only access is enough.
      fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
      sr = New StreamReader(fs)

      Dim x As String = sr.ReadToEnd()

      ' Both objects are closed before parsing, so the file handle is released while Deserialize
      ' runs; the Finally block only matters if reading threw.
      sr.Close()
      fs.Close()

      ' Delegates to the string overload, so file loading and string parsing share the same reader
      ' setup.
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
