' Groups a register entry for a person: a free-text name, a nested legal-form block and a
' registration block. These are mapped to XML as an anonymous type that appears only inline inside
' the person type. Each property stores its field unchanged, and the ShouldSerialize methods omit
' a child element when its value is Nothing, or empty for the string. String, stream and file
' conversion all run through one cached XmlSerializer, with Boolean overloads that report failures
' through ByRef arguments instead of throwing.
Option Strict On
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.IO
Imports System.Xml

''' <remarks/>
<Serializable(), _
  System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
  System.ComponentModel.DesignerCategoryAttribute("code"), _
  System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.xjustiz.de")> _
Public Class TypeGDSNatuerlichePersonRegistereintragungNatuerlichePerson

#Region "Fields"
  ''' <summary>
  ''' Free text; it is written only when not Nothing and not empty, see
  ''' ShouldSerializeverwendeteFirma.
  ''' </summary>
  Private mverwendeteFirma As String
  ''' <summary>
  ''' Nested anonymous type, so its element appears only inside this one.
  ''' </summary>
  Private mangabenZurRechtsform As TypeGDSNatuerlichePersonRegistereintragungNatuerlichePersonAngabenZurRechtsform
  ''' <summary>
  ''' Serialized with the mapping of TypeGDSRegistrierung; it is omitted when Nothing.
  ''' </summary>
  Private mregistereintragung As TypeGDSRegistrierung
#End Region

#Region "Properties"
  Public Property verwendeteFirma() As String
    Get
      Return Me.mverwendeteFirma
    End Get
    Set(value As String)
      ' No checks are made; an empty string is later treated like Nothing.
      Me.mverwendeteFirma = value
    End Set
  End Property

  Public Property angabenZurRechtsform() As TypeGDSNatuerlichePersonRegistereintragungNatuerlichePersonAngabenZurRechtsform
    Get
      Return Me.mangabenZurRechtsform
    End Get
    Set(value As TypeGDSNatuerlichePersonRegistereintragungNatuerlichePersonAngabenZurRechtsform)
      Me.mangabenZurRechtsform = value
    End Set
  End Property

  Public Property registereintragung() As TypeGDSRegistrierung
    Get
      Return Me.mregistereintragung
    End Get
    Set(value As TypeGDSRegistrierung)
      Me.mregistereintragung = value
    End Set
  End Property

#End Region


#Region "Serialize/Deserialize"

  ''' <summary>
  ''' Serializes current TypeGDSNatuerlichePersonRegistereintragungNatuerlichePerson object into an XML document
  ''' </summary>
  ''' <returns>string XML value</returns>
  Public Overridable Function Serialize() As String
    ' Produces this block alone as an XML document, not embedded in a person element.
    Dim sreader As StreamReader = Nothing
    Dim ms As MemoryStream = Nothing
    Try
      ms = New MemoryStream
      Dim writerSettings As New XmlWriterSettings With {
        .Indent = True,
        .IndentChars = "  ",
        .NewLineOnAttributes = True
      }
      Dim writer As XmlWriter = XmlWriter.Create(ms, writerSettings)
      SerializerXml.Serialize(writer, Me)

      ' The rewind is required so ReadToEnd reads the serialized bytes from the start instead of
      ' returning an empty string.
      ms.Seek(0, SeekOrigin.Begin)
      sreader = New StreamReader(ms)
      Return sreader.ReadToEnd

    Finally

      ' Cleanup runs on both success and failure; exceptions still propagate.
      If Not sreader Is Nothing Then
        sreader.Dispose()
      End If

      If Not ms Is Nothing Then
        ms.Dispose()
      End If

    End Try

  End Function

  ''' <summary>
  ''' Deserializes workflow markup into an TypeGDSNatuerlichePersonRegistereintragungNatuerlichePerson object
  ''' </summary>
  ''' <param name="input">string workflow markup to deserialize</param>
  ''' <param name="obj">Output TypeGDSNatuerlichePersonRegistereintragungNatuerlichePerson object</param>
  ''' <param name="exception">output Exception value if deserialize failed</param>
  ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
  Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSNatuerlichePersonRegistereintragungNatuerlichePerson, ByRef exception As Exception) As Boolean
    ' Cleared first, so a failed parse leaves obj as Nothing rather than a half-filled object.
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

  Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSNatuerlichePersonRegistereintragungNatuerlichePerson) As Boolean
    ' The exception is discarded into a temporary; only the Boolean tells the caller whether
    ' parsing worked.
    Return Deserialize(input, obj, Nothing)
  End Function

  Public Shared Function Deserialize(ByVal input As String) As TypeGDSNatuerlichePersonRegistereintragungNatuerlichePerson
    Dim sr As StringReader = Nothing
    Try
      sr = New StringReader(input)
      ' The input root must map to this class; any other root, or malformed text, throws
      ' InvalidOperationException.
      Return DirectCast(SerializerXml.Deserialize(XmlReader.Create(sr)), TypeGDSNatuerlichePersonRegistereintragungNatuerlichePerson)
    Finally

      If Not sr Is Nothing Then
        sr.Dispose()
      End If

    End Try

  End Function

  ''' <summary>
  ''' Deserializes xml markup from file into an TypeGDSNatuerlichePersonRegistereintragungNatuerlichePerson object
  ''' </summary>
  ''' <param name="s">Stream from which the TypeGDSNatuerlichePersonRegistereintragungNatuerlichePerson object is to be deserialized.</param>
  ''' <returns>String as TypeGDSNatuerlichePersonRegistereintragungNatuerlichePerson object</returns>
  Public Shared Function Deserialize(ByVal s As Stream) As TypeGDSNatuerlichePersonRegistereintragungNatuerlichePerson
    ' The stream stays open and is read from its current position; closing it is up to the caller.
    Return DirectCast(SerializerXml.Deserialize(s), TypeGDSNatuerlichePersonRegistereintragungNatuerlichePerson)
  End Function

  ''' <summary>
  ''' Serializes current TypeGDSNatuerlichePersonRegistereintragungNatuerlichePerson object into file
  ''' </summary>
  ''' <param name="fileName">full path of outupt xml file</param>
  ''' <param name="exception">output Exception value if failed</param>
  ''' <returns>true if can serialize and save into file; otherwise, false</returns>
  Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
    exception = Nothing
    Try
      SaveToFile(fileName)
      Return True
    Catch e As Exception
      exception = e
      Return False
    End Try
  End Function

  Public Overridable Sub SaveToFile(ByVal fileName As String)
    Dim sw As StreamWriter = Nothing
    Try
      ' Serializing before opening the file keeps an existing file intact if serialization fails.
      Dim xmlString As String = Serialize()

      Dim xmlfile As FileInfo = New FileInfo(fileName)

      ' Creates or overwrites the file; a missing folder makes this throw.
      sw = xmlfile.CreateText()

      sw.WriteLine(xmlString)
      sw.Close()

    Finally
      If Not sw Is Nothing Then
        sw.Dispose()
      End If

    End Try
  End Sub

#End Region


#Region "LoadFromFile"

  ''' <summary>
  ''' Deserializes xml markup from file into an TypeGDSNatuerlichePersonRegistereintragungNatuerlichePerson object
  ''' </summary>
  ''' <param name="fileName">string xml file to load and deserialize</param>
  ''' <param name="obj">Output TypeGDSNatuerlichePersonRegistereintragungNatuerlichePerson object</param>
  ''' <param name="exception">output Exception value if deserialize failed</param>
  ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
  Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSNatuerlichePersonRegistereintragungNatuerlichePerson, ByRef exception As Exception) As Boolean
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

  Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSNatuerlichePersonRegistereintragungNatuerlichePerson) As Boolean
    Return LoadFromFile(fileName, obj, Nothing)
  End Function

  Public Shared Function LoadFromFile(ByVal fileName As String) As TypeGDSNatuerlichePersonRegistereintragungNatuerlichePerson
    Dim fs As FileStream = Nothing
    Dim sr As StreamReader = Nothing
    Try
      ' Requires an existing file; the whole content is read and both handles closed before
      ' parsing starts.
      fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
      sr = New StreamReader(fs)
      Dim xmlString As String = sr.ReadToEnd()
      sr.Close()
      fs.Close()

      Return Deserialize(xmlString)
    Finally

      ' Second disposal after Close is harmless; this path matters when opening or reading throws.
      If Not fs Is Nothing Then
        fs.Dispose()
      End If

      If Not sr Is Nothing Then
        sr.Dispose()
      End If

    End Try
  End Function

#End Region


#Region "XmlSerializer"

  Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
    Get
      ' Lazily created and cached, so repeated calls reuse one serializer for this type.
      If _serializerXml Is Nothing Then
        _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(TypeGDSNatuerlichePersonRegistereintragungNatuerlichePerson))
      End If
      Return _serializerXml
    End Get
  End Property

  Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

#End Region


#Region "ShouldSerialize"

  ''' <summary>
  ''' XmlSerializer calls this before writing angabenZurRechtsform and skips the element when the
  ''' field is Nothing.
  ''' </summary>
  Public Overridable Function ShouldSerializeangabenZurRechtsform() As Boolean
    Return Not Object.Equals(Me.mangabenZurRechtsform, Nothing)
  End Function

  Public Overridable Function ShouldSerializeregistereintragung() As Boolean
    Return Not Object.Equals(Me.mregistereintragung, Nothing)
  End Function

  Public Overridable Function ShouldSerializeverwendeteFirma() As Boolean
    ' Uses the property and String.IsNullOrEmpty, so verwendeteFirma = "" is omitted just like
    ' Nothing and reads back as Nothing.
    Return Not String.IsNullOrEmpty(Me.verwendeteFirma)
  End Function


#End Region


End Class
