' Extends the base enforcement-title type with a flag for an added proof of service, and converts
' the combined object to and from XML in the xjustiz namespace. The serializer is built for this
' derived class, so it writes the inherited public members together with the flag. It is created
' once and shared. Serialize, SaveToFile, LoadFromFile and the Deserialize overloads form the same
' chain as in the other message classes: text, file or stream in and out, either throwing or
' returning a Boolean with the exception.
Imports System
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.9037.0"), _
 System.ComponentModel.DesignerCategory("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.xjustiz.de")>  _
Public Class nachrichtzvstrvollstreckungsauftrag2600003FachdatenVollstreckungstitel
  Inherits TypeZVSTRVollstreckungstitel

Private _shouldSerializezuzueglichZustellungsnachweis As Boolean
''' <summary>
''' Starts as True from the constructor; the setter also records an explicit assignment in the flag
''' above.
''' </summary>
Private mzuzueglichZustellungsnachweis As Boolean
  Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

#Region "Konstruktoren"


  Public Sub New()
	' Runs the base constructor before the default is applied, so the base type's own defaults are
	' already in place.
	MyBase.New
    mzuzueglichZustellungsnachweis = True
  End Sub
#End Region
#Region "Eigenschaften"


  Public Property zuzueglichZustellungsnachweis() As Boolean
    Get
      Return mzuzueglichZustellungsnachweis
    End Get
    Set
      mzuzueglichZustellungsnachweis = value
      _shouldSerializezuzueglichZustellungsnachweis = True
    End Set
  End Property

  Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
    Get
      If _serializerXml Is Nothing Then
        ' The type given here is the derived class, which lets the XML include both the base
        ' members and zuzueglichZustellungsnachweis.
        _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrvollstreckungsauftrag2600003FachdatenVollstreckungstitel))
      End If
      Return _serializerXml
    End Get
  End Property
#End Region
#Region "Methoden"


Public Overridable Function ShouldSerializezuzueglichZustellungsnachweis() As Boolean
	' The Boolean is boxed before the comparison, and a boxed value never equals Nothing, so this
	' returns True for both True and False and the element is always written.
	Return Not Object.Equals(mzuzueglichZustellungsnachweis, Nothing)
End Function


''' <summary>
''' The XML is built in memory with two-space indentation and one attribute per line, then read back
''' as a string.
''' </summary>
Public Overridable Function Serialize() As String
    Dim returnValue As String
    Dim oStreamReader As StreamReader = Nothing
    Dim oMemoryStream As MemoryStream = Nothing
    Try
      oMemoryStream = New MemoryStream
      Dim oWriterSettings As XmlWriterSettings = New XmlWriterSettings()
      oWriterSettings.Indent = True
      oWriterSettings.IndentChars = "  "
      oWriterSettings.NewLineOnAttributes = True
      Dim oDocument As XmlWriter = XmlWriter.Create(oMemoryStream, oWriterSettings)
      SerializerXml.Serialize(oDocument, Me)
      ' Without rewinding, ReadToEnd would read from the end of the stream and return nothing.
      oMemoryStream.Seek(0, SeekOrigin.Begin)
      oStreamReader = New StreamReader(oMemoryStream)
      returnValue = oStreamReader.ReadToEnd()
    Finally
      If Not (oStreamReader Is Nothing) Then
        oStreamReader.Dispose
      End If
      If Not (oMemoryStream Is Nothing) Then
        oMemoryStream.Dispose
      End If
    End Try
    Return returnValue
  End Function


''' <summary>
''' On failure obj stays Nothing and the caught exception is returned through the ByRef parameter
''' instead of being thrown.
''' </summary>
Public Shared Function Deserialize(input As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenVollstreckungstitel, ByRef exception As Exception) As Boolean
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


Public Shared Function Deserialize(input As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenVollstreckungstitel) As Boolean
    Dim exception As Exception = Nothing
    Return Deserialize(input, obj, exception)
  End Function


''' <summary>
''' The root element must match this derived type; otherwise the serializer throws
''' InvalidOperationException.
''' </summary>
Public Shared Function Deserialize(input As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenVollstreckungstitel
    Dim sr As StringReader = Nothing
    Try
      sr = New StringReader(input)
      Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)),  _
        nachrichtzvstrvollstreckungsauftrag2600003FachdatenVollstreckungstitel)
    Finally
      If Not (sr Is Nothing) Then
        sr.Dispose
      End If
    End Try
  End Function


''' <summary>
''' The caller keeps ownership of the stream; it is read from its current position and left open.
''' </summary>
Public Shared Function Deserialize(s As System.IO.Stream) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenVollstreckungstitel
    Return CType(SerializerXml.Deserialize(s), nachrichtzvstrvollstreckungsauftrag2600003FachdatenVollstreckungstitel)
  End Function


Public Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
    exception = Nothing
    Try
      SaveToFile(fileName)
      Return True
    Catch ex As Exception
      exception = ex
      Return False
    End Try
  End Function


Public Overridable Sub SaveToFile(fileName As String)
    Dim oStreamWriter As StreamWriter = Nothing
    Try
      ' A serialization error occurs here, before the file is touched, so an existing file
      ' survives such a failure.
      Dim xmlString As String = Serialize()
      Dim oFileInfo As FileInfo = New FileInfo(fileName)
      ' CreateText overwrites any existing file and writes UTF-8, and WriteLine adds a final line
      ' break.
      oStreamWriter = oFileInfo.CreateText
      oStreamWriter.WriteLine(xmlString)
      oStreamWriter.Close
    Finally
      If Not (oStreamWriter Is Nothing) Then
        oStreamWriter.Dispose
      End If
    End Try
  End Sub


Public Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenVollstreckungstitel, ByRef exception As Exception) As Boolean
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


Public Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenVollstreckungstitel) As Boolean
    Dim exception As Exception = Nothing
    Return LoadFromFile(fileName, obj, exception)
  End Function


Public Shared Function LoadFromFile(fileName As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenVollstreckungstitel
    Dim oFileStream As FileStream = Nothing
    Dim oStreamReader As StreamReader = Nothing
    Try
      ' The file is opened read-only and must already exist. Its full text is read and closed
      ' before the string is parsed.
      oFileStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
      oStreamReader = New StreamReader(oFileStream)
      Dim xmlString As String = oStreamReader.ReadToEnd()
      oStreamReader.Close
      oFileStream.Close
      Return Deserialize(xmlString)
    Finally
      If Not (oFileStream Is Nothing) Then
        oFileStream.Dispose
      End If
      If Not (oStreamReader Is Nothing) Then
        oStreamReader.Dispose
      End If
    End Try
  End Function
#End Region

End Class
