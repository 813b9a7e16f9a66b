' Pairs two references, one to the account holder by role number and one to a bank account, and
' converts them to and from XML in the xjustiz namespace. On output, each reference becomes a
' child element with a dotted name, and a reference left unset is skipped. All instances share one
' serializer that is created lazily. Serialize produces an indented string, and SaveToFile writes
' that string to disk. LoadFromFile and the Deserialize overloads rebuild an instance, either
' throwing on error or returning a Boolean with the caught exception.
Imports System
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.9037.0"), _
 System.ComponentModel.DesignerCategory("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.xjustiz.de")>  _
Public Class nachrichtzvstrvollstreckungsauftrag2600003FachdatenAngabenBankverbindungBankverbindung

''' <summary>
''' Both fields start as Nothing, and the constructor leaves them that way, so a new instance
''' serializes with neither child element.
''' </summary>
Private mrefkontoinhaber As TypeGDSRefRollennummer
Private mrefbankverbindung As TypeGDSRefBankverbindung
  Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

#Region "Konstruktoren"


  Public Sub New()
	MyBase.New
  End Sub
#End Region
#Region "Eigenschaften"


  ''' <summary>
  ''' The attribute supplies the dotted element name "ref.kontoinhaber", which is not a legal Visual
  ''' Basic identifier.
  ''' </summary>
  <System.Xml.Serialization.XmlElementAttribute("ref.kontoinhaber")>  _
  Public Property refkontoinhaber() As TypeGDSRefRollennummer
    Get
      Return mrefkontoinhaber
    End Get
    Set
      mrefkontoinhaber = value
    End Set
  End Property
  <System.Xml.Serialization.XmlElementAttribute("ref.bankverbindung")>  _
  Public Property refbankverbindung() As TypeGDSRefBankverbindung
    Get
      Return mrefbankverbindung
    End Get
    Set
      mrefbankverbindung = value
    End Set
  End Property

  Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
    Get
      If _serializerXml Is Nothing Then
        ' Built on first access and cached in the shared field; every later call of any method on
        ' this class reuses it.
        _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrvollstreckungsauftrag2600003FachdatenAngabenBankverbindungBankverbindung))
      End If
      Return _serializerXml
    End Get
  End Property
#End Region
#Region "Methoden"


Public Overridable Function ShouldSerializerefkontoinhaber() As Boolean
	' An unset reference makes Object.Equals return True, so the serializer omits
	' "ref.kontoinhaber" rather than writing an empty element.
	Return Not Object.Equals(mrefkontoinhaber, Nothing)
End Function


Public Overridable Function ShouldSerializerefbankverbindung() As Boolean
	' Applies the same rule to "ref.bankverbindung"; each reference is written or skipped
	' independently of the other.
	Return Not Object.Equals(mrefbankverbindung, Nothing)
End Function


''' <summary>
''' Disposing the reader and then the memory stream in Finally frees both, even when the serializer
''' throws partway through.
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
      ' Moves the stream back to the start so that the reader sees the serialized bytes instead of
      ' an empty remainder.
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
''' The caller gets True with a filled obj, or False with obj as Nothing and the error in exception.
''' </summary>
Public Shared Function Deserialize(input As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAngabenBankverbindungBankverbindung, ByRef exception As Exception) As Boolean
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


Public Shared Function Deserialize(input As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAngabenBankverbindungBankverbindung) As Boolean
    Dim exception As Exception = Nothing
    Return Deserialize(input, obj, exception)
  End Function


''' <summary>
''' The XmlReader over the StringReader does the parsing; input that is not XML for this root
''' element throws InvalidOperationException.
''' </summary>
Public Shared Function Deserialize(input As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAngabenBankverbindungBankverbindung
    Dim sr As StringReader = Nothing
    Try
      sr = New StringReader(input)
      Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)),  _
        nachrichtzvstrvollstreckungsauftrag2600003FachdatenAngabenBankverbindungBankverbindung)
    Finally
      If Not (sr Is Nothing) Then
        sr.Dispose
      End If
    End Try
  End Function


''' <summary>
''' Skips the string step and leaves the stream open for the caller.
''' </summary>
Public Shared Function Deserialize(s As System.IO.Stream) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAngabenBankverbindungBankverbindung
    Return CType(SerializerXml.Deserialize(s), nachrichtzvstrvollstreckungsauftrag2600003FachdatenAngabenBankverbindungBankverbindung)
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


''' <summary>
''' FileInfo.CreateText replaces any existing file as UTF-8, and the XML ends with the line break
''' from WriteLine.
''' </summary>
Public Overridable Sub SaveToFile(fileName As String)
    Dim oStreamWriter As StreamWriter = Nothing
    Try
      Dim xmlString As String = Serialize()
      Dim oFileInfo As FileInfo = New FileInfo(fileName)
      oStreamWriter = oFileInfo.CreateText
      oStreamWriter.WriteLine(xmlString)
      oStreamWriter.Close
    Finally
      If Not (oStreamWriter Is Nothing) Then
        oStreamWriter.Dispose
      End If
    End Try
  End Sub


Public Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAngabenBankverbindungBankverbindung, ByRef exception As Exception) As Boolean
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


Public Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAngabenBankverbindungBankverbindung) As Boolean
    Dim exception As Exception = Nothing
    Return LoadFromFile(fileName, obj, exception)
  End Function


''' <summary>
''' Reads the file read-only into a string, closes it, and then parses the text, so the file is no
''' longer held while deserializing; a missing path throws FileNotFoundException.
''' </summary>
Public Shared Function LoadFromFile(fileName As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAngabenBankverbindungBankverbindung
    Dim oFileStream As FileStream = Nothing
    Dim oStreamReader As StreamReader = Nothing
    Try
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
