' Converts an instance of this code class to and from indented XML, as a string, from a stream or
' via a file. SerializerXml creates one XmlSerializer when first needed and keeps it in a shared
' field for all later calls. The Boolean overloads delegate to the throwing overloads, reset their
' ByRef results first and convert any exception into False with the exception passed back. Saving
' runs Serialize before the file is created, and loading reads the whole file and then uses the
' string overload of Deserialize.
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

''' <summary>
''' Code.GVZ.Titelart
''' </summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace] := "http://www.xjustiz.de", TypeName:="Code.GVZ.Titelart")> _
Public Class CodeGVZTitelart
  Inherits Code

  ''' <summary>
  ''' Shared serializer cache for this type; it remains Nothing until SerializerXml is first
  ''' accessed.
  ''' </summary>
  Private Shared _serializerXml As XmlSerializer

#Region "Serialization"

  Private Shared ReadOnly Property SerializerXml As XmlSerializer
    Get
      ' The serializer is created only the first time it is requested; all later calls reuse the
      ' stored instance.
      If _serializerXml Is Nothing Then
        _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(CodeGVZTitelart))
      End If

      Return _serializerXml
    End Get
  End Property

  ''' <summary>
  '''Serializes current CodeGVZTitelart object into an XML document
  '''</summary>
  '''<returns>string XML value</returns>
  Public Shadows Overridable Function Serialize() As String

    ' Both are declared before the Try so the Finally block can release whichever one was created
    ' before an exception.
    Dim Xml As StreamReader = Nothing
    Dim Ms As MemoryStream = Nothing

    Try
      Ms = New MemoryStream
      Dim settings As New XmlWriterSettings
      ' The settings produce readable multi-line output: two-space indentation, with every
      ' attribute on a separate line.
      settings.Indent = True
      settings.IndentChars = "  "
      settings.NewLineOnAttributes = True
      Dim w As XmlWriter = XmlWriter.Create(Ms, settings)
      SerializerXml.Serialize(w, Me)

      ' After writing, the position sits at the end of the data; without seeking back to 0,
      ' ReadToEnd would yield an empty string.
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
  '''Deserializes workflow markup into an CodeGVZTitelart object
  '''</summary>
  '''<param name="input">string workflow markup to deserialize</param>
  '''<param name="obj">Output CodeGVZTitelart object</param>
  '''<param name="exception">output Exception value if deserialize failed</param>
  '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
  Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGVZTitelart, ByRef exception As Exception) As Boolean

    ' Resetting first guarantees that a failed call leaves obj as Nothing and exception set to the
    ' thrown error.
    exception = Nothing
    obj = Nothing

    ' Any exception from reading or parsing is caught, so this overload signals bad input by
    ' returning False.
    Try
      obj = Deserialize(input)
      Return True

    Catch ex As Exception

      exception = ex

      Return False

    End Try

  End Function

  ''' <summary>
  '''Deserializes workflow markup into an CodeGVZTitelart object
  '''</summary>
  '''<param name="obj">Output CodeGVZTitelart object</param>
  '''<param name="input">string workflow markup to deserialize</param>
  '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
  Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGVZTitelart) As Boolean

    ' The exception is captured and discarded, leaving the Boolean as the only result the caller
    ' sees.
    Dim exc As Exception = Nothing
    Return Deserialize(input, obj, exc)

  End Function

  Public Shared Function Deserialize(ByVal input As String) As CodeGVZTitelart

    Dim sr As StringReader = Nothing

    Try
      sr = New StringReader(input)
      ' StringReader throws ArgumentNullException for Nothing input and the serializer throws for
      ' malformed XML; this overload passes both on to the caller.
      Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)), CodeGVZTitelart)
    Finally
      If sr IsNot Nothing Then
        sr.Dispose()
      End If
    End Try

  End Function

  ''' <summary>
  ''' Reading starts at the stream's current position; the caller remains responsible for disposing
  ''' the stream.
  ''' </summary>
  Public Shared Function Deserialize(ByVal s As Stream) As CodeGVZTitelart

    Return CType(SerializerXml.Deserialize(s), CodeGVZTitelart)

  End Function

  ''' <summary>
  ''' Shadows hides the base member in Code, so a call through a reference typed as Code runs the
  ''' base version instead of this one.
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
      ' The XML is generated before the file is opened, so a serialization error cannot truncate
      ' an existing file.
      Dim output As String = Me.Serialize

      Dim info As System.IO.FileInfo = New System.IO.FileInfo(fileName)

      ' CreateText overwrites or creates the file as UTF-8 text and throws when the target folder
      ' does not exist.
      sw = info.CreateText
      ' A line break is written after the XML.
      sw.WriteLine(output)
      sw.Close()
    Finally
      ' This dispose closes the writer only when an exception bypassed Close; after a normal Close
      ' it has no effect.
      If sw IsNot Nothing Then
        sw.Dispose()
      End If
    End Try

  End Sub

  ''' <summary>
  ''' Returns False with the caught exception if opening, reading or parsing fails, and obj is
  ''' Nothing then.
  ''' </summary>
  Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGVZTitelart, ByRef exception As Exception) As Boolean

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

  Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGVZTitelart) As Boolean

    Dim exc As Exception = Nothing
    Return LoadFromFile(fileName, obj, exc)

  End Function

  Public Shared Function LoadFromFile(ByVal fileName As String) As CodeGVZTitelart

    Dim fs As FileStream = Nothing
    Dim sr As StreamReader = Nothing

    Try

      ' The file must already exist, or FileMode.Open throws FileNotFoundException; it is opened
      ' read-only.
      fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
      sr = New StreamReader(fs)

      Dim x As String = sr.ReadToEnd()

      ' Closing here frees the file handle before parsing starts; the Finally block matters only
      ' if reading threw.
      sr.Close()
      fs.Close()

      ' Uses the string overload, so loading from a file follows the same XmlReader path as
      ' parsing a string.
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
