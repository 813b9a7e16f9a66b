' Holds either a direct-debit mandate flag or a text giving grounds for exemption from bailiff
' costs, and converts the object to and from XML in the xjustiz namespace. The XmlSerializer calls
' the two ShouldSerialize methods to decide which of the two elements it writes, so the setter
' flag and the exemption text together shape the output. Serialize builds an indented XML string.
' SaveToFile writes that string to a file, and LoadFromFile reads a file back through
' Deserialize(String). The ByRef overloads wrap the throwing versions and report success as a
' Boolean.
Imports System
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.9037.0"), _
 System.ComponentModel.DesignerCategory("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.xjustiz.de")>  _
Public Class nachrichtzvstrvollstreckungsauftrag2600003FachdatenAngabenBankverbindungAuswahl_sepaLastschriftmandatbefreiungGerichtsvollzieherkosten

''' <summary>
''' Only the sepaLastschriftmandat setter sets this, and nothing clears it; it records that a caller
''' chose the flag explicitly, which lets the flag be written even when exemption text is present.
''' </summary>
Private _shouldSerializesepaLastschriftmandat As Boolean
Private msepaLastschriftmandat As Boolean
Private mbefreiungGerichtsvollzieherkostenGemaess As String
  ''' <summary>
  ''' Shared by all instances of this class and filled on first use by SerializerXml.
  ''' </summary>
  Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

#Region "Konstruktoren"


  Public Sub New()
	MyBase.New
    ' The default True is stored directly, not through the setter, so the set-flag stays False. A
    ' new object with no text writes sepaLastschriftmandat as true, while a new object given the
    ' text "X" writes only the exemption element.
    msepaLastschriftmandat = True
  End Sub
#End Region
#Region "Eigenschaften"


  Public Property sepaLastschriftmandat() As Boolean
    Get
      Return msepaLastschriftmandat
    End Get
    Set
      msepaLastschriftmandat = value
      _shouldSerializesepaLastschriftmandat = True
    End Set
  End Property
  Public Property befreiungGerichtsvollzieherkostenGemaess() As String
    Get
      Return mbefreiungGerichtsvollzieherkostenGemaess
    End Get
    Set
      mbefreiungGerichtsvollzieherkostenGemaess = value
    End Set
  End Property

  Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
    Get
      If _serializerXml Is Nothing Then
        ' The serializer is built once for this type and then reused, so later calls skip the cost
        ' of generating it.
        _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrvollstreckungsauftrag2600003FachdatenAngabenBankverbindungAuswahl_sepaLastschriftmandatbefreiungGerichtsvollzieherkosten))
      End If
      Return _serializerXml
    End Get
  End Property
#End Region
#Region "Methoden"


Public Overridable Function ShouldSerializesepaLastschriftmandat() As Boolean
	' The flag is written when a caller has set it, or when no exemption text is given,
	' so only one branch of the choice appears unless both were set explicitly.
	Return _shouldSerializesepaLastschriftmandat OrElse String.IsNullOrEmpty(befreiungGerichtsvollzieherkostenGemaess)
End Function


Public Overridable Function ShouldSerializebefreiungGerichtsvollzieherkostenGemaess() As Boolean
	' Null and empty text both count as absent, so assigning "" hides this element and makes the
	' flag element appear instead.
	Return Not String.IsNullOrEmpty(befreiungGerichtsvollzieherkostenGemaess)
End Function


''' <summary>
''' Serializes into a memory stream and reads the bytes back as text; the output starts with an XML
''' declaration, indents two spaces per level and puts each attribute on its own line.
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
      ' Without rewinding, ReadToEnd would start at the end of what was written and return an
      ' empty string.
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
''' Both ByRef outputs are reset first, so on failure obj is Nothing and exception holds the caught
''' error; nothing propagates to the caller.
''' </summary>
Public Shared Function Deserialize(input As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAngabenBankverbindungAuswahl_sepaLastschriftmandatbefreiungGerichtsvollzieherkosten, ByRef exception As Exception) As Boolean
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
''' Discards the error detail and leaves the caller with only the Boolean.
''' </summary>
Public Shared Function Deserialize(input As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAngabenBankverbindungAuswahl_sepaLastschriftmandatbefreiungGerichtsvollzieherkosten) As Boolean
    Dim exception As Exception = Nothing
    Return Deserialize(input, obj, exception)
  End Function


''' <summary>
''' This is the throwing form the other overloads build on: a Nothing input makes StringReader throw
''' ArgumentNullException, and malformed XML or an unexpected root element makes the serializer
''' throw InvalidOperationException.
''' </summary>
Public Shared Function Deserialize(input As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAngabenBankverbindungAuswahl_sepaLastschriftmandatbefreiungGerichtsvollzieherkosten
    Dim sr As StringReader = Nothing
    Try
      sr = New StringReader(input)
      Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)),  _
        nachrichtzvstrvollstreckungsauftrag2600003FachdatenAngabenBankverbindungAuswahl_sepaLastschriftmandatbefreiungGerichtsvollzieherkosten)
    Finally
      If Not (sr Is Nothing) Then
        sr.Dispose
      End If
    End Try
  End Function


''' <summary>
''' Reads from the caller's stream at its current position and neither rewinds nor disposes it, so
''' the caller keeps ownership.
''' </summary>
Public Shared Function Deserialize(s As System.IO.Stream) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAngabenBankverbindungAuswahl_sepaLastschriftmandatbefreiungGerichtsvollzieherkosten
    Return CType(SerializerXml.Deserialize(s), nachrichtzvstrvollstreckungsauftrag2600003FachdatenAngabenBankverbindungAuswahl_sepaLastschriftmandatbefreiungGerichtsvollzieherkosten)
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
      ' Serializing happens before the file is opened, so a serialization error leaves an existing
      ' file untouched.
      Dim xmlString As String = Serialize()
      Dim oFileInfo As FileInfo = New FileInfo(fileName)
      ' CreateText creates the file or overwrites an existing one, writing UTF-8; WriteLine then
      ' adds a line break after the XML.
      oStreamWriter = oFileInfo.CreateText
      oStreamWriter.WriteLine(xmlString)
      oStreamWriter.Close
    Finally
      If Not (oStreamWriter Is Nothing) Then
        oStreamWriter.Dispose
      End If
    End Try
  End Sub


Public Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAngabenBankverbindungAuswahl_sepaLastschriftmandatbefreiungGerichtsvollzieherkosten, ByRef exception As Exception) As Boolean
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


Public Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAngabenBankverbindungAuswahl_sepaLastschriftmandatbefreiungGerichtsvollzieherkosten) As Boolean
    Dim exception As Exception = Nothing
    Return LoadFromFile(fileName, obj, exception)
  End Function


Public Shared Function LoadFromFile(fileName As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAngabenBankverbindungAuswahl_sepaLastschriftmandatbefreiungGerichtsvollzieherkosten
    Dim oFileStream As FileStream = Nothing
    Dim oStreamReader As StreamReader = Nothing
    Try
      ' FileMode.Open throws FileNotFoundException for a missing file rather than creating one.
      oFileStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
      oStreamReader = New StreamReader(oFileStream)
      Dim xmlString As String = oStreamReader.ReadToEnd()
      oStreamReader.Close
      oFileStream.Close
      ' The whole file is read into memory and then parsed through the same string path that
      ' Deserialize(String) uses.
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
