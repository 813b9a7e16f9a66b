' Gives two code classes, CodeAZRFehlercodeFachlich and CodeAZRAnlass, the same set of XML
' helpers, built on an XmlSerializer that each class creates on first use and keeps.
' Serialize(encoding) turns an instance into an XML string and Deserialize(string) turns such a
' string back into an instance. SaveToFile and LoadFromFile add file reading or writing around
' those two routines. The Boolean overloads wrap the throwing ones so that a failure comes back as
' False plus an optional exception. The Serialize and file overloads without an encoding parameter
' pass UTF-8.
Imports System.Xml.Serialization
Imports System.IO
Imports System.Text
Imports System.Xml

Namespace XMeld30

  ''' <summary>
  ''' Maps to the schema type Code.AZR.Fehlercode.Fachlich. The class declares no data members here,
  ''' so what gets written is whatever it inherits from Code.
  ''' </summary>
  <XmlType(TypeName:="Code.AZR.Fehlercode.Fachlich", [Namespace]:="http://www.osci.de/xmeld30")> _
  <Serializable(), DebuggerStepThrough(), _
   System.ComponentModel.DesignerCategoryAttribute("code"), _
   System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")> _
  Public Class CodeAZRFehlercodeFachlich
    Inherits Code
    ''' <summary>
    ''' Shared per class, not per instance. Each class in this file declares its own field, so the
    ''' two caches never mix types.
    ''' </summary>
    Private Shared sSerializer As XmlSerializer

    ''' <summary>
    ''' Builds the serializer on first access and returns the same instance afterwards, so an
    ''' XmlSerializer is constructed once per class rather than on every call.
    ''' </summary>
    Private Shared ReadOnly Property Serializer() As XmlSerializer
      Get
        If sSerializer Is Nothing Then sSerializer = (New XmlSerializerFactory).CreateSerializer(GetType(CodeAZRFehlercodeFachlich))
        Return sSerializer
      End Get
    End Property

    ''' <summary>
    ''' Writes the XML as bytes in the requested encoding into a MemoryStream, then decodes those
    ''' bytes with the same encoding. For example, Serialize() passes UTF-8, so the returned text
    ''' starts with a declaration naming utf-8.
    ''' </summary>
    Public Overridable Overloads Function Serialize(ByVal encoding As System.Text.Encoding) As String
      Dim sr As StreamReader = Nothing
      Dim ms As MemoryStream = Nothing
      Try
        ms = New MemoryStream
        Dim settings As XmlWriterSettings = New XmlWriterSettings
        settings.Encoding = encoding
        Dim writer As XmlWriter = XmlWriter.Create(ms, settings)
        Serializer.Serialize(writer, Me)
        ' The position sits at the end of the written data; without rewinding, ReadToEnd would
        ' return an empty string.
        ms.Seek(0, SeekOrigin.Begin)
        ' The reader recognises a leading byte order mark, such as the one UTF-8 output begins
        ' with, and drops it, so the string holds only the XML text.
        sr = New StreamReader(ms, encoding)
        Return sr.ReadToEnd
      Finally
        If (Not (sr) Is Nothing) Then sr.Dispose()
        If (Not (ms) Is Nothing) Then ms.Dispose()
      End Try
    End Function

    Public Overridable Overloads Function Serialize() As String
      Return Me.Serialize(System.Text.Encoding.UTF8)
    End Function

    ''' <summary>
    ''' Both ByRef outputs are cleared first. After a failure, obj is Nothing and exception holds
    ''' whatever Deserialize(input) threw, including for null or malformed input.
    ''' </summary>
    Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeAZRFehlercodeFachlich, ByRef exception As System.Exception) As Boolean
      exception = Nothing
      obj = Nothing
      Try
        obj = Deserialize(input)
        Return True
      Catch ex As Exception
        exception = ex
        Return False
      End Try
    End Function

    ''' <summary>
    ''' Like the three-argument form, but the exception is discarded, leaving only the Boolean and
    ''' obj.
    ''' </summary>
    Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeAZRFehlercodeFachlich) As Boolean
      Dim exception As System.Exception = Nothing
      Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' The string is already decoded text, so any encoding named in its XML declaration plays no
    ''' part. Input that does not fit the mapped type makes the serializer throw to the caller.
    ''' </summary>
    Public Overloads Shared Function Deserialize(ByVal input As String) As CodeAZRFehlercodeFachlich
      Dim sr As StringReader = Nothing
      Try
        sr = New StringReader(input)
        Return CType(Serializer.Deserialize(XmlReader.Create(sr)), CodeAZRFehlercodeFachlich)
      Finally
        If (Not (sr) Is Nothing) Then sr.Dispose()
      End Try
    End Function

    ''' <summary>
    ''' Reads bytes straight from the stream and lets the XML reader work out their encoding. This
    ''' method does not close the stream.
    ''' </summary>
    Public Overloads Shared Function Deserialize(ByVal s As Stream) As CodeAZRFehlercodeFachlich
      Return CType(Serializer.Deserialize(s), CodeAZRFehlercodeFachlich)
    End Function

    Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
      exception = Nothing
      Try
        SaveToFile(fileName, encoding)
        Return True
      Catch e As Exception
        exception = e
        Return False
      End Try
    End Function

    Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
      Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
    End Function

    Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
      SaveToFile(fileName, System.Text.Encoding.UTF8)
    End Sub

    ''' <summary>
    ''' Serializes before opening the file, so if serialization throws, an existing file is left as
    ''' it was. Passing False for append truncates an existing file. WriteLine adds a line break
    ''' after the closing tag, which the XML reader accepts when loading.
    ''' </summary>
    Public Overridable Overloads Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
      Dim sw As StreamWriter = Nothing
      Try
        Dim xmlString As String = Serialize(encoding)
        sw = New StreamWriter(fileName, False, encoding)
        sw.WriteLine(xmlString)
        sw.Close()
      Finally
        If (Not (sw) Is Nothing) Then sw.Dispose()
      End Try
    End Sub

    ''' <summary>
    ''' Any of a missing file, a read error or bad XML yields False, with obj left as Nothing.
    ''' </summary>
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As CodeAZRFehlercodeFachlich, ByRef exception As System.Exception) As Boolean
      exception = Nothing
      obj = Nothing
      Try
        obj = LoadFromFile(fileName, encoding)
        Return True
      Catch ex As Exception
        exception = ex
        Return False
      End Try
    End Function

    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeAZRFehlercodeFachlich, ByRef exception As System.Exception) As Boolean
      Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
    End Function

    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeAZRFehlercodeFachlich) As Boolean
      Dim exception As System.Exception = Nothing
      Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Overloads Shared Function LoadFromFile(ByVal fileName As String) As CodeAZRFehlercodeFachlich
      Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
    End Function

    ''' <summary>
    ''' Opens an existing file read-only, reads all of it into a string and hands that to
    ''' Deserialize(string). A missing file throws from the FileStream constructor. A byte order
    ''' mark at the file start takes precedence over the given encoding, so a UTF-8 file written by
    ''' SaveToFile reads back correctly.
    ''' </summary>
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As CodeAZRFehlercodeFachlich
      Dim fs As FileStream = Nothing
      Dim sr As StreamReader = Nothing
      Try
        fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
        sr = New StreamReader(fs, encoding)
        Dim xmlString As String = sr.ReadToEnd
        sr.Close()
        fs.Close()
        Return Deserialize(xmlString)
      Finally
        If (Not (fs) Is Nothing) Then fs.Dispose()
        If (Not (sr) Is Nothing) Then sr.Dispose()
      End Try
    End Function

  End Class

  ''' <summary>
  ''' Same shape and behaviour as CodeAZRFehlercodeFachlich, mapped to the schema type
  ''' Code.AZR.Anlass, and likewise declaring no data members of its own.
  ''' </summary>
  <XmlType(TypeName:="Code.AZR.Anlass", [Namespace]:="http://www.osci.de/xmeld30")> _
  <Serializable(), DebuggerStepThrough(), _
   System.ComponentModel.DesignerCategoryAttribute("code"), _
   System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")> _
  Public Class CodeAZRAnlass
    Inherits Code
    ''' <summary>
    ''' A separate cache from the one in the class above, holding a serializer for CodeAZRAnlass
    ''' only.
    ''' </summary>
    Private Shared sSerializer As XmlSerializer

    Private Shared ReadOnly Property Serializer() As XmlSerializer
      Get
        If sSerializer Is Nothing Then sSerializer = (New XmlSerializerFactory).CreateSerializer(GetType(CodeAZRAnlass))
        Return sSerializer
      End Get
    End Property

    Public Overridable Overloads Function Serialize(ByVal encoding As System.Text.Encoding) As String
      Dim sr As StreamReader = Nothing
      Dim ms As MemoryStream = Nothing
      Try
        ms = New MemoryStream
        Dim settings As XmlWriterSettings = New XmlWriterSettings
        settings.Encoding = encoding
        Dim writer As XmlWriter = XmlWriter.Create(ms, settings)
        Serializer.Serialize(writer, Me)
        ' Rewind before reading back; otherwise the result would be empty.
        ms.Seek(0, SeekOrigin.Begin)
        sr = New StreamReader(ms, encoding)
        Return sr.ReadToEnd
      Finally
        If (Not (sr) Is Nothing) Then sr.Dispose()
        If (Not (ms) Is Nothing) Then ms.Dispose()
      End Try
    End Function

    Public Overridable Overloads Function Serialize() As String
      Return Me.Serialize(System.Text.Encoding.UTF8)
    End Function

    Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeAZRAnlass, ByRef exception As System.Exception) As Boolean
      exception = Nothing
      obj = Nothing
      Try
        obj = Deserialize(input)
        Return True
      Catch ex As Exception
        exception = ex
        Return False
      End Try
    End Function

    Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeAZRAnlass) As Boolean
      Dim exception As System.Exception = Nothing
      Return Deserialize(input, obj, exception)
    End Function

    Public Overloads Shared Function Deserialize(ByVal input As String) As CodeAZRAnlass
      Dim sr As StringReader = Nothing
      Try
        sr = New StringReader(input)
        ' A mismatched root element or malformed text throws out of this call; the Boolean
        ' overloads turn that into False.
        Return CType(Serializer.Deserialize(XmlReader.Create(sr)), CodeAZRAnlass)
      Finally
        If (Not (sr) Is Nothing) Then sr.Dispose()
      End Try
    End Function

    Public Overloads Shared Function Deserialize(ByVal s As Stream) As CodeAZRAnlass
      Return CType(Serializer.Deserialize(s), CodeAZRAnlass)
    End Function

    Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
      exception = Nothing
      Try
        SaveToFile(fileName, encoding)
        Return True
      Catch e As Exception
        exception = e
        Return False
      End Try
    End Function

    Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
      Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
    End Function

    Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
      SaveToFile(fileName, System.Text.Encoding.UTF8)
    End Sub

    Public Overridable Overloads Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
      Dim sw As StreamWriter = Nothing
      Try
        Dim xmlString As String = Serialize(encoding)
        ' Reached only after serialization has succeeded. An existing file is overwritten, not
        ' appended to.
        sw = New StreamWriter(fileName, False, encoding)
        sw.WriteLine(xmlString)
        sw.Close()
      Finally
        If (Not (sw) Is Nothing) Then sw.Dispose()
      End Try
    End Sub

    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As CodeAZRAnlass, ByRef exception As System.Exception) As Boolean
      exception = Nothing
      obj = Nothing
      Try
        obj = LoadFromFile(fileName, encoding)
        Return True
      Catch ex As Exception
        exception = ex
        Return False
      End Try
    End Function

    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeAZRAnlass, ByRef exception As System.Exception) As Boolean
      Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
    End Function

    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeAZRAnlass) As Boolean
      Dim exception As System.Exception = Nothing
      Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Overloads Shared Function LoadFromFile(ByVal fileName As String) As CodeAZRAnlass
      Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
    End Function

    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As CodeAZRAnlass
      Dim fs As FileStream = Nothing
      Dim sr As StreamReader = Nothing
      Try
        ' FileMode.Open requires the file to exist. The whole content is read before
        ' deserializing.
        fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
        sr = New StreamReader(fs, encoding)
        Dim xmlString As String = sr.ReadToEnd
        sr.Close()
        fs.Close()
        Return Deserialize(xmlString)
      Finally
        If (Not (fs) Is Nothing) Then fs.Dispose()
        If (Not (sr) Is Nothing) Then sr.Dispose()
      End Try
    End Function

  End Class

End Namespace
