' Holds a list of claim-statement entries together with a count given as text, and converts them
' to and from XML in the xjustiz namespace. The array maps to repeated sibling elements, and the
' count is written only when it has text. The two values are set separately: nothing in this class
' derives the count from the array length. Serialization goes through one cached serializer shared
' by the class. The string, stream and file methods all end in that serializer, with the ByRef
' overloads turning exceptions into a Boolean result.
Imports System
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.9037.0"), _
 System.ComponentModel.DesignerCategory("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.xjustiz.de")>  _
Public Class nachrichtzvstrvollstreckungsauftrag2600003FachdatenForderungsaufstellung

''' <summary>
''' Each array item becomes its own "forderungsaufstellung.angaben" element with no wrapper, so an
''' array of three entries yields three sibling elements, and a Nothing array yields none.
''' </summary>
Private mforderungsaufstellungangaben() As TypeZVSTRForderungsaufstellungVollstreckungsauftrag
Private mforderungsaufstellunganzahl As String
  Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

#Region "Konstruktoren"


  Public Sub New()
	MyBase.New
  End Sub
#End Region
#Region "Eigenschaften"


  <System.Xml.Serialization.XmlElementAttribute("forderungsaufstellung.angaben")>  _
  Public Property forderungsaufstellungangaben() As TypeZVSTRForderungsaufstellungVollstreckungsauftrag()
    Get
      Return mforderungsaufstellungangaben
    End Get
    Set
      mforderungsaufstellungangaben = value
    End Set
  End Property
  ''' <summary>
  ''' The xs:integer type is carried as a String, which keeps the exact digits of the value,
  ''' whatever its size.
  ''' </summary>
  <System.Xml.Serialization.XmlElementAttribute("forderungsaufstellung.anzahl", DataType:="integer")>  _
  Public Property forderungsaufstellunganzahl() As String
    Get
      Return mforderungsaufstellunganzahl
    End Get
    Set
      mforderungsaufstellunganzahl = value
    End Set
  End Property

  Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
    Get
      If _serializerXml Is Nothing Then
        ' Created on first use only; the shared field then serves every instance and every call.
        _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrvollstreckungsauftrag2600003FachdatenForderungsaufstellung))
      End If
      Return _serializerXml
    End Get
  End Property
#End Region
#Region "Methoden"


Public Overridable Function ShouldSerializeforderungsaufstellunganzahl() As Boolean
	' A count that is null or empty is left out entirely, so "" behaves the same as never setting
	' it.
	Return Not String.IsNullOrEmpty(forderungsaufstellunganzahl)
End Function


''' <summary>
''' The output is indented with two spaces, puts each attribute on its own line and carries an XML
''' declaration.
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
      ' The reader needs the stream back at position zero; otherwise it would return an empty
      ' string.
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
''' Resetting obj and exception first means a failed call never leaves a previous value in either
''' ByRef variable.
''' </summary>
Public Shared Function Deserialize(input As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenForderungsaufstellung, ByRef exception As Exception) As Boolean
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
''' For callers that only need success or failure; the exception object is dropped.
''' </summary>
Public Shared Function Deserialize(input As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenForderungsaufstellung) As Boolean
    Dim exception As Exception = Nothing
    Return Deserialize(input, obj, exception)
  End Function


''' <summary>
''' A Nothing input throws ArgumentNullException from StringReader, and XML that does not match this
''' type throws InvalidOperationException; both reach the caller.
''' </summary>
Public Shared Function Deserialize(input As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenForderungsaufstellung
    Dim sr As StringReader = Nothing
    Try
      sr = New StringReader(input)
      Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)),  _
        nachrichtzvstrvollstreckungsauftrag2600003FachdatenForderungsaufstellung)
    Finally
      If Not (sr Is Nothing) Then
        sr.Dispose
      End If
    End Try
  End Function


''' <summary>
''' Reads from where the stream currently stands and does not close it.
''' </summary>
Public Shared Function Deserialize(s As System.IO.Stream) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenForderungsaufstellung
    Return CType(SerializerXml.Deserialize(s), nachrichtzvstrvollstreckungsauftrag2600003FachdatenForderungsaufstellung)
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
      ' Building the string first means a serialization error is raised before any file is created
      ' or overwritten.
      Dim xmlString As String = Serialize()
      Dim oFileInfo As FileInfo = New FileInfo(fileName)
      ' An existing file at fileName is replaced, and the text is written as UTF-8 followed by a
      ' line break.
      oStreamWriter = oFileInfo.CreateText
      oStreamWriter.WriteLine(xmlString)
      oStreamWriter.Close
    Finally
      If Not (oStreamWriter Is Nothing) Then
        oStreamWriter.Dispose
      End If
    End Try
  End Sub


Public Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenForderungsaufstellung, ByRef exception As Exception) As Boolean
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


Public Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenForderungsaufstellung) As Boolean
    Dim exception As Exception = Nothing
    Return LoadFromFile(fileName, obj, exception)
  End Function


Public Shared Function LoadFromFile(fileName As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenForderungsaufstellung
    Dim oFileStream As FileStream = Nothing
    Dim oStreamReader As StreamReader = Nothing
    Try
      ' Opening with FileMode.Open and read-only access fails with FileNotFoundException if the
      ' file does not exist, and the file is never modified.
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
