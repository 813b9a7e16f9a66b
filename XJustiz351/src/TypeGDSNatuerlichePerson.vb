' Maps a person record (name, birth, death, addresses, nationalities, bank and tax data and more)
' to XML for XmlSerializer and back. Each property wraps one private field; array properties
' become repeated elements with no wrapper, and the ShouldSerialize methods let the serializer
' leave out unset single values and empty strings. All conversions share one lazily built
' XmlSerializer: Serialize renders indented XML into a memory buffer and returns it as text,
' SaveToFile writes that text to disk, and LoadFromFile reads a whole file and passes the text to
' Deserialize. The Boolean overloads catch any exception and report it through ByRef arguments
' instead of throwing.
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
  System.Xml.Serialization.XmlTypeAttribute(TypeName:="Type.GDS.NatuerlichePerson", [Namespace]:="http://www.xjustiz.de")> _
  Public Class TypeGDSNatuerlichePerson

#Region "Fields"
  ''' <remarks/>
  Private mvollerName As TypeGDSNameNatuerlichePerson
  ''' <remarks/>
  Private mgeburt As TypeGDSGeburt
  ''' <remarks/>
  Private mtod As TypeGDSTod
  ''' <remarks/>
  Private mgeschlecht As CodeGDSGeschlecht
  ''' <remarks/>
  Private mfamilienstand As CodeGDSFamilienstand
  ''' <remarks/>
  Private manschrift() As TypeGDSAnschrift
  ''' <remarks/>
  Private mstaatsangehoerigkeit() As CodeGDSStaatenTyp3
  ''' <remarks/>
  Private mpersonalstatut As CodeGDSPersonalstatut
  ''' <remarks/>
  Private mberuf() As String
  ''' <remarks/>
  Private mtelekommunikation() As TypeGDSKommunikation
  ''' <remarks/>
  Private mbankverbindung() As TypeGDSBankverbindung
  ''' <remarks/>
  Private mauswahl_auskunftssperre As TypeGDSNatuerlichePersonAuswahl_auskunftssperre
  ''' <remarks/>
  Private mherkunftsland() As CodeGDSStaatenTyp3
  ''' <remarks/>
  Private msprache() As CodeGDSSprachen
  ''' <remarks/>
  Private mzustaendigeInstitution() As TypeGDSRefRollennummer
  ''' <remarks/>
  Private maliasNatuerlichePerson() As TypeGDSNatuerlichePerson
  ''' <remarks/>
  Private msteueridentifikationsnummer As String
  ''' <remarks/>
  Private mumsatzsteuerID As String
  ''' <remarks/>
  Private mbundeseinheitlicheWirtschaftsnummer As String
  ''' <remarks/>
  Private mregistereintragungNatuerlichePerson As TypeGDSNatuerlichePersonRegistereintragungNatuerlichePerson
  ''' <remarks/>
  Private mausweisdokument() As TypeGDSAusweisdokument
#End Region

#Region "Properties"
  ''' <remarks/>
  Public Property vollerName() As TypeGDSNameNatuerlichePerson
    Get
      Return Me.mvollerName
    End Get
    Set(value As TypeGDSNameNatuerlichePerson)
      ' The value is stored without checks. Setting Nothing makes ShouldSerializevollerName return
      ' False, so no element is written for the name.
      Me.mvollerName = value
    End Set
  End Property

  ''' <remarks/>
  Public Property geburt() As TypeGDSGeburt
    Get
      Return Me.mgeburt
    End Get
    Set(value As TypeGDSGeburt)
      Me.mgeburt = value
    End Set
  End Property

  ''' <remarks/>
  Public Property tod() As TypeGDSTod
    Get
      Return Me.mtod
    End Get
    Set(value As TypeGDSTod)
      Me.mtod = value
    End Set
  End Property

  ''' <remarks/>
  Public Property geschlecht() As CodeGDSGeschlecht
    Get
      Return Me.mgeschlecht
    End Get
    Set(value As CodeGDSGeschlecht)
      Me.mgeschlecht = value
    End Set
  End Property

  ''' <remarks/>
  Public Property familienstand() As CodeGDSFamilienstand
    Get
      Return Me.mfamilienstand
    End Get
    Set(value As CodeGDSFamilienstand)
      Me.mfamilienstand = value
    End Set
  End Property

  ''' <remarks/>
  <System.Xml.Serialization.XmlElementAttribute("anschrift")> _
  Public Property anschrift() As TypeGDSAnschrift()
    Get
      ' Each array item is written as its own anschrift element directly under the person, with no
      ' wrapping list element. A Nothing array writes nothing. On reading, the serializer builds
      ' the array from however many anschrift elements it finds, so one address gives a one-item
      ' array.
      Return Me.manschrift
    End Get
    Set(value As TypeGDSAnschrift())
      Me.manschrift = value
    End Set
  End Property

  ''' <remarks/>
  <System.Xml.Serialization.XmlElementAttribute("staatsangehoerigkeit")> _
  Public Property staatsangehoerigkeit() As CodeGDSStaatenTyp3()
    Get
      Return Me.mstaatsangehoerigkeit
    End Get
    Set(value As CodeGDSStaatenTyp3())
      Me.mstaatsangehoerigkeit = value
    End Set
  End Property

  ''' <remarks/>
  Public Property personalstatut() As CodeGDSPersonalstatut
    Get
      Return Me.mpersonalstatut
    End Get
    Set(value As CodeGDSPersonalstatut)
      Me.mpersonalstatut = value
    End Set
  End Property

  ''' <remarks/>
  <System.Xml.Serialization.XmlElementAttribute("beruf")> _
  Public Property beruf() As String()
    Get
      ' Plain strings, one beruf element per item. There is no ShouldSerialize method here, so
      ' only a Nothing array suppresses output; an empty string item still produces an element.
      Return Me.mberuf
    End Get
    Set(value As String())
      Me.mberuf = value
    End Set
  End Property

  ''' <remarks/>
  <System.Xml.Serialization.XmlElementAttribute("telekommunikation")> _
  Public Property telekommunikation() As TypeGDSKommunikation()
    Get
      Return Me.mtelekommunikation
    End Get
    Set(value As TypeGDSKommunikation())
      Me.mtelekommunikation = value
    End Set
  End Property

  ''' <remarks/>
  <System.Xml.Serialization.XmlElementAttribute("bankverbindung")> _
  Public Property bankverbindung() As TypeGDSBankverbindung()
    Get
      Return Me.mbankverbindung
    End Get
    Set(value As TypeGDSBankverbindung())
      Me.mbankverbindung = value
    End Set
  End Property

  ''' <remarks/>
  Public Property auswahl_auskunftssperre() As TypeGDSNatuerlichePersonAuswahl_auskunftssperre
    Get
      Return Me.mauswahl_auskunftssperre
    End Get
    Set(value As TypeGDSNatuerlichePersonAuswahl_auskunftssperre)
      ' Holds the choice object whose Item decides which of two alternative elements is written.
      ' The ShouldSerializeauswahl_auskunftssperre method drops it entirely when Nothing.
      Me.mauswahl_auskunftssperre = value
    End Set
  End Property

  ''' <remarks/>
  <System.Xml.Serialization.XmlElementAttribute("herkunftsland")> _
  Public Property herkunftsland() As CodeGDSStaatenTyp3()
    Get
      Return Me.mherkunftsland
    End Get
    Set(value As CodeGDSStaatenTyp3())
      Me.mherkunftsland = value
    End Set
  End Property

  ''' <remarks/>
  <System.Xml.Serialization.XmlElementAttribute("sprache")> _
  Public Property sprache() As CodeGDSSprachen()
    Get
      Return Me.msprache
    End Get
    Set(value As CodeGDSSprachen())
      Me.msprache = value
    End Set
  End Property

  ''' <remarks/>
  <System.Xml.Serialization.XmlElementAttribute("zustaendigeInstitution")> _
  Public Property zustaendigeInstitution() As TypeGDSRefRollennummer()
    Get
      Return Me.mzustaendigeInstitution
    End Get
    Set(value As TypeGDSRefRollennummer())
      Me.mzustaendigeInstitution = value
    End Set
  End Property

  ''' <remarks/>
  <System.Xml.Serialization.XmlElementAttribute("aliasNatuerlichePerson")> _
  Public Property aliasNatuerlichePerson() As TypeGDSNatuerlichePerson()
    Get
      ' Aliases are full instances of this same class, so each one is written with this whole
      ' mapping and may itself carry further aliases. Serialization recurses through them.
      Return Me.maliasNatuerlichePerson
    End Get
    Set(value As TypeGDSNatuerlichePerson())
      Me.maliasNatuerlichePerson = value
    End Set
  End Property

  ''' <remarks/>
  Public Property steueridentifikationsnummer() As String
    Get
      Return Me.msteueridentifikationsnummer
    End Get
    Set(value As String)
      ' An empty string is treated like Nothing by ShouldSerializesteueridentifikationsnummer. It
      ' is not written, so after a round trip the property reads back as Nothing, not as an empty
      ' string.
      Me.msteueridentifikationsnummer = value
    End Set
  End Property

  ''' <remarks/>
  Public Property umsatzsteuerID() As String
    Get
      Return Me.mumsatzsteuerID
    End Get
    Set(value As String)
      Me.mumsatzsteuerID = value
    End Set
  End Property

  ''' <remarks/>
  Public Property bundeseinheitlicheWirtschaftsnummer() As String
    Get
      Return Me.mbundeseinheitlicheWirtschaftsnummer
    End Get
    Set(value As String)
      Me.mbundeseinheitlicheWirtschaftsnummer = value
    End Set
  End Property

  ''' <remarks/>
  Public Property registereintragungNatuerlichePerson() As TypeGDSNatuerlichePersonRegistereintragungNatuerlichePerson
    Get
      Return Me.mregistereintragungNatuerlichePerson
    End Get
    Set(value As TypeGDSNatuerlichePersonRegistereintragungNatuerlichePerson)
      Me.mregistereintragungNatuerlichePerson = value
    End Set
  End Property

  ''' <remarks/>
  <System.Xml.Serialization.XmlElementAttribute("ausweisdokument")> _
  Public Property ausweisdokument() As TypeGDSAusweisdokument()
    Get
      Return Me.mausweisdokument
    End Get
    Set(value As TypeGDSAusweisdokument())
      Me.mausweisdokument = value
    End Set
  End Property

#End Region


#Region "Serialize/Deserialize"

  ''' <summary>
  ''' Serializes current TypeGDSNatuerlichePerson object into an XML document
  ''' </summary>
  ''' <returns>string XML value</returns>
  Public Overridable Function Serialize() As String
    ' Serializes into a MemoryStream and then reads the bytes back as text, so the caller gets the
    ' whole document as one string.
    Dim sreader As StreamReader = Nothing
    Dim ms As MemoryStream = Nothing
    Try
      ms = New MemoryStream
      ' Two-space indentation with every attribute on its own line. These settings change only
      ' layout; the parsed content is the same either way.
      Dim writerSettings As New XmlWriterSettings With {
        .Indent = True,
        .IndentChars = "  ",
        .NewLineOnAttributes = True
      }
      Dim writer As XmlWriter = XmlWriter.Create(ms, writerSettings)
      SerializerXml.Serialize(writer, Me)

      ' The rewind is required. After serializing, the position sits at the end of the buffer, and
      ' ReadToEnd would return an empty string.
      ms.Seek(0, SeekOrigin.Begin)
      ' StreamReader decodes the bytes the writer produced and by default recognises a byte order
      ' mark, so the mark does not appear in the returned text.
      sreader = New StreamReader(ms)
      Return sreader.ReadToEnd

    Finally

      ' Cleanup runs even when serialization throws; the exception still reaches the caller.
      If Not sreader Is Nothing Then
        sreader.Dispose()
      End If

      If Not ms Is Nothing Then
        ms.Dispose()
      End If

    End Try

  End Function

  ''' <summary>
  ''' Deserializes workflow markup into an TypeGDSNatuerlichePerson object
  ''' </summary>
  ''' <param name="input">string workflow markup to deserialize</param>
  ''' <param name="obj">Output TypeGDSNatuerlichePerson object</param>
  ''' <param name="exception">output Exception value if deserialize failed</param>
  ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
  Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSNatuerlichePerson, ByRef exception As Exception) As Boolean
    ' Both outputs are reset first. On failure obj is Nothing and exception holds the cause; on
    ' success exception stays Nothing.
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

  Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSNatuerlichePerson) As Boolean
    ' The literal Nothing goes to a ByRef parameter, so the error lands in a temporary and the
    ' caller sees only True or False.
    Return Deserialize(input, obj, Nothing)
  End Function

  ''' <summary>
  ''' Throws on malformed XML or on a root element that does not match this type's mapping;
  ''' XmlSerializer reports such problems as InvalidOperationException. A Nothing input fails
  ''' already in the StringReader constructor.
  ''' </summary>
  Public Shared Function Deserialize(ByVal input As String) As TypeGDSNatuerlichePerson
    Dim sr As StringReader = Nothing
    Try
      sr = New StringReader(input)
      Return DirectCast(SerializerXml.Deserialize(XmlReader.Create(sr)), TypeGDSNatuerlichePerson)
    Finally

      If Not sr Is Nothing Then
        sr.Dispose()
      End If

    End Try

  End Function

  ''' <summary>
  ''' Deserializes xml markup from file into an TypeGDSNatuerlichePerson object
  ''' </summary>
  ''' <param name="s">Stream from which the TypeGDSNatuerlichePerson object is to be deserialized.</param>
  ''' <returns>String as TypeGDSNatuerlichePerson object</returns>
  Public Shared Function Deserialize(ByVal s As Stream) As TypeGDSNatuerlichePerson
    ' Reads from the stream's current position. The stream is neither opened nor disposed here, so
    ' the caller keeps ownership and must close it.
    Return DirectCast(SerializerXml.Deserialize(s), TypeGDSNatuerlichePerson)
  End Function

  ''' <summary>
  ''' Serializes current TypeGDSNatuerlichePerson object into file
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
      ' Serializing before the file is opened means a failure in Serialize leaves any existing
      ' file untouched.
      Dim xmlString As String = Serialize()

      Dim xmlfile As FileInfo = New FileInfo(fileName)

      ' CreateText creates the file or overwrites an existing one, writing UTF-8. The folder must
      ' already exist, otherwise this throws.
      sw = xmlfile.CreateText()

      ' WriteLine appends a line break after the document, so the file ends with one newline more
      ' than Serialize returns.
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
  ''' Deserializes xml markup from file into an TypeGDSNatuerlichePerson object
  ''' </summary>
  ''' <param name="fileName">string xml file to load and deserialize</param>
  ''' <param name="obj">Output TypeGDSNatuerlichePerson object</param>
  ''' <param name="exception">output Exception value if deserialize failed</param>
  ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
  Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSNatuerlichePerson, ByRef exception As Exception) As Boolean
    ' Same contract as the Boolean Deserialize: obj is Nothing and exception is set whenever the
    ' file cannot be opened, read or parsed.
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

  Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSNatuerlichePerson) As Boolean
    Return LoadFromFile(fileName, obj, Nothing)
  End Function

  Public Shared Function LoadFromFile(ByVal fileName As String) As TypeGDSNatuerlichePerson
    Dim fs As FileStream = Nothing
    Dim sr As StreamReader = Nothing
    Try
      ' FileMode.Open requires an existing file; a missing path throws instead of creating one.
      fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
      sr = New StreamReader(fs)
      ' The whole file is read into memory and both handles are closed before parsing, so the file
      ' is no longer locked while Deserialize runs.
      Dim xmlString As String = sr.ReadToEnd()
      sr.Close()
      fs.Close()

      Return Deserialize(xmlString)
    Finally

      ' On the success path Close has already released both objects; these calls matter when
      ' reading throws, and disposing again is harmless.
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

    ''' <summary>
    ''' Built on first access and kept in _serializerXml, so later calls from any instance reuse the
    ''' same serializer instead of building a new one for this type.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(TypeGDSNatuerlichePerson))
            End If
            Return _serializerXml
        End Get
    End Property

    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

#End Region

#Region "ShouldSerialize"
  ''' <remarks/>
  Public Overridable Function ShouldSerializevollerName() As Boolean
    ' XmlSerializer looks for a method named ShouldSerialize plus the property name and writes the
    ' element only when it returns True. Here that means the element is left out whenever the
    ' field is Nothing.
    Return Not Object.Equals(Me.mvollerName, Nothing)
  End Function
  ''' <remarks/>
  Public Overridable Function ShouldSerializegeburt() As Boolean
    Return Not Object.Equals(Me.mgeburt, Nothing)
  End Function
  ''' <remarks/>
  Public Overridable Function ShouldSerializetod() As Boolean
    Return Not Object.Equals(Me.mtod, Nothing)
  End Function
  ''' <remarks/>
  Public Overridable Function ShouldSerializegeschlecht() As Boolean
    Return Not Object.Equals(Me.mgeschlecht, Nothing)
  End Function
  ''' <remarks/>
  Public Overridable Function ShouldSerializefamilienstand() As Boolean
    Return Not Object.Equals(Me.mfamilienstand, Nothing)
  End Function
  ''' <remarks/>
  Public Overridable Function ShouldSerializepersonalstatut() As Boolean
    Return Not Object.Equals(Me.mpersonalstatut, Nothing)
  End Function
  ''' <remarks/>
  Public Overridable Function ShouldSerializeauswahl_auskunftssperre() As Boolean
    Return Not Object.Equals(Me.mauswahl_auskunftssperre, Nothing)
  End Function
  ''' <remarks/>
  Public Overridable Function ShouldSerializeregistereintragungNatuerlichePerson() As Boolean
    Return Not Object.Equals(Me.mregistereintragungNatuerlichePerson, Nothing)
  End Function

  ''' <summary>
  ''' Reads through the property and treats an empty string like Nothing, so an empty value is
  ''' omitted rather than written as an empty element.
  ''' </summary>
  Public Overridable Function ShouldSerializesteueridentifikationsnummer() As Boolean
    Return Not String.IsNullOrEmpty(Me.steueridentifikationsnummer)
  End Function

  Public Overridable Function ShouldSerializeumsatzsteuerID() As Boolean
    Return Not String.IsNullOrEmpty(Me.umsatzsteuerID)
  End Function

  Public Overridable Function ShouldSerializebundeseinheitlicheWirtschaftsnummer() As Boolean
    Return Not String.IsNullOrEmpty(Me.bundeseinheitlicheWirtschaftsnummer)
  End Function


#End Region


End Class
