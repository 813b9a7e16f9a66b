' Maps three XML element shapes to classes for XmlSerializer: the claim record
' TypeZVSTRForderungsaufstellungUnterhaltsforderung, which points to parties and a title through
' reference objects and holds section objects, an array of arrears entries and a decimal total,
' plus two small records that each pair a text label with a decimal amount. Each class keeps its
' own shared XmlSerializer, built on first use, and Serialize, the Deserialize overloads,
' SaveToFile and LoadFromFile all go through it. When writing, the serializer calls the
' ShouldSerialize methods to decide which optional elements appear, and Serialize returns indented
' text that SaveToFile writes to disk. Reading runs the other way, from file text, a string or a
' stream back to an object. The Boolean overloads wrap the throwing ones, clear their ByRef
' outputs first and report failure through the exception argument instead of throwing.
Option Strict On
Option Explicit On
Imports System
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO


'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Type.ZVSTR.Forderungsaufstellung.Unterhaltsforderung", [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeZVSTRForderungsaufstellungUnterhaltsforderung
    
    Private _shouldSerializesummeiv As Boolean
    
    ''' <summary>
    ''' Held as a string but mapped to the schema type positiveInteger.
    ''' ShouldSerializelfdNrforderungsaufstellung drops the element when this is Nothing or empty,
    ''' so both cases produce no lfdNr.forderungsaufstellung element.
    ''' </summary>
    Private mlfdNrforderungsaufstellung As String
    
    ''' <summary>
    ''' This property has no XmlElement attribute, so its element takes the property name
    ''' unterhaltsberechtigter. It is written only while the reference is set.
    ''' </summary>
    Private munterhaltsberechtigter As TypeGDSRefRollennummer
    
    ''' <summary>
    ''' Written as ref.schuldner and left out while Nothing, as decided by
    ''' ShouldSerializerefschuldner.
    ''' </summary>
    Private mrefschuldner As TypeGDSRefRollennummer
    
    ''' <summary>
    ''' Written as ref.vollstreckungstitel. Like the other references, it is omitted from the output
    ''' when unset.
    ''' </summary>
    Private mrefvollstreckungstitel As TypeZVSTRRefTitelnummer
    
    ''' <summary>
    ''' XmlSerializer writes one i.rueckstand.unterhalt element per array item, as siblings with no
    ''' wrapping element. On reading it rebuilds the array from however many such elements appear.
    ''' </summary>
    Private mirueckstandunterhalt() As TypeZVSTRForderungsaufstellungUnterhaltsforderungIrueckstandunterhalt
    
    Private miititulierteKostenNebenforderungen As TypeZVSTRForderungsaufstellungUnterhaltsforderungIititulierteKostenNebenforderungen
    
    Private miiikostenZwangsvollstreckung As TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckung
    
    Private mivstatischeUnterhaltsrente As TypeZVSTRForderungsaufstellungUnterhaltsforderungIvstatischeUnterhaltsrente
    
    Private mvdynamisierteUnterhaltsrente As TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrente
    
    ''' <summary>
    ''' Decimal total written as summe.i-v. Its default of 0 is written too, because
    ''' ShouldSerializesummeiv reports True for every value.
    ''' </summary>
    Private msummeiv As Decimal
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("lfdNr.forderungsaufstellung", DataType:="positiveInteger")>  _
    Public Property lfdNrforderungsaufstellung() As String
        Get
            Return Me.mlfdNrforderungsaufstellung
        End Get
        Set(value As String)
            Me.mlfdNrforderungsaufstellung = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property unterhaltsberechtigter() As TypeGDSRefRollennummer
        Get
            Return Me.munterhaltsberechtigter
        End Get
        Set(value As TypeGDSRefRollennummer)
            Me.munterhaltsberechtigter = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("ref.schuldner")>  _
    Public Property refschuldner() As TypeGDSRefRollennummer
        Get
            Return Me.mrefschuldner
        End Get
        Set(value As TypeGDSRefRollennummer)
            Me.mrefschuldner = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("ref.vollstreckungstitel")>  _
    Public Property refvollstreckungstitel() As TypeZVSTRRefTitelnummer
        Get
            Return Me.mrefvollstreckungstitel
        End Get
        Set(value As TypeZVSTRRefTitelnummer)
            Me.mrefvollstreckungstitel = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("i.rueckstand.unterhalt")>  _
    Public Property irueckstandunterhalt() As TypeZVSTRForderungsaufstellungUnterhaltsforderungIrueckstandunterhalt()
        Get
            Return Me.mirueckstandunterhalt
        End Get
        Set(value As TypeZVSTRForderungsaufstellungUnterhaltsforderungIrueckstandunterhalt())
            Me.mirueckstandunterhalt = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("ii.titulierteKostenNebenforderungen")>  _
    Public Property iititulierteKostenNebenforderungen() As TypeZVSTRForderungsaufstellungUnterhaltsforderungIititulierteKostenNebenforderungen
        Get
            Return Me.miititulierteKostenNebenforderungen
        End Get
        Set(value As TypeZVSTRForderungsaufstellungUnterhaltsforderungIititulierteKostenNebenforderungen)
            Me.miititulierteKostenNebenforderungen = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("iii.kostenZwangsvollstreckung")>  _
    Public Property iiikostenZwangsvollstreckung() As TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckung
        Get
            Return Me.miiikostenZwangsvollstreckung
        End Get
        Set(value As TypeZVSTRForderungsaufstellungUnterhaltsforderungIiikostenZwangsvollstreckung)
            Me.miiikostenZwangsvollstreckung = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("iv.statischeUnterhaltsrente")>  _
    Public Property ivstatischeUnterhaltsrente() As TypeZVSTRForderungsaufstellungUnterhaltsforderungIvstatischeUnterhaltsrente
        Get
            Return Me.mivstatischeUnterhaltsrente
        End Get
        Set(value As TypeZVSTRForderungsaufstellungUnterhaltsforderungIvstatischeUnterhaltsrente)
            Me.mivstatischeUnterhaltsrente = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("v.dynamisierteUnterhaltsrente")>  _
    Public Property vdynamisierteUnterhaltsrente() As TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrente
        Get
            Return Me.mvdynamisierteUnterhaltsrente
        End Get
        Set(value As TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrente)
            Me.mvdynamisierteUnterhaltsrente = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("summe.i-v")>  _
    Public Property summeiv() As Decimal
        Get
            Return Me.msummeiv
        End Get
        Set(value As Decimal)
            Me.msummeiv = value
            Me._shouldSerializesummeiv = true
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
       Get
          ' Created on the first access only, then reused by every later Serialize and Deserialize
          ' call of this class. This avoids building a new XmlSerializer for each call, which is
          ' costly.
          If _serializerXml Is Nothing Then
             _serializerXml = (New XmlSerializerFactory()).CreateSerializer(GetType(TypeZVSTRForderungsaufstellungUnterhaltsforderung))
          End If

          Return _serializerXml
       
       End Get
    End Property
    
    ''' <remarks/>
    Public Overridable Function ShouldSerializesummeiv() As Boolean
        ' msummeiv is boxed and compared with a null reference, which a boxed Decimal never
        ' equals, so this returns True for any value. For example, summeiv = 0 still yields a
        ' summe.i-v element containing 0.
        Return Not Object.Equals(Me.msummeiv, Nothing)
    End Function

    ''' <remarks/>
    Public Overridable Function ShouldSerializeunterhaltsberechtigter() As Boolean
        ' XmlSerializer calls a public ShouldSerialize method named after a property before it
        ' writes that property. Here a reference left Nothing returns False, so no
        ' unterhaltsberechtigter element is written.
        Return Not Object.Equals(Me.munterhaltsberechtigter, Nothing)
    End Function

    ''' <remarks/>
    Public Overridable Function ShouldSerializerefschuldner() As Boolean
        Return Not Object.Equals(Me.mrefschuldner, Nothing)
    End Function

    ''' <remarks/>
    Public Overridable Function ShouldSerializerefvollstreckungstitel() As Boolean
        Return Not Object.Equals(Me.mrefvollstreckungstitel, Nothing)
    End Function

    ''' <remarks/>
    Public Overridable Function ShouldSerializeiititulierteKostenNebenforderungen() As Boolean
        ' The ii.titulierteKostenNebenforderungen section element appears only once an object has
        ' been assigned.
        Return Not Object.Equals(Me.miititulierteKostenNebenforderungen, Nothing)
    End Function

    ''' <remarks/>
    Public Overridable Function ShouldSerializeiiikostenZwangsvollstreckung() As Boolean
        ' The same rule applies to the iii.kostenZwangsvollstreckung section: it is omitted while
        ' Nothing.
        Return Not Object.Equals(Me.miiikostenZwangsvollstreckung, Nothing)
    End Function

    ''' <remarks/>
    Public Overridable Function ShouldSerializeivstatischeUnterhaltsrente() As Boolean
        ' The iv.statischeUnterhaltsrente section is skipped unless an object is present.
        Return Not Object.Equals(Me.mivstatischeUnterhaltsrente, Nothing)
    End Function

    ''' <remarks/>
    Public Overridable Function ShouldSerializevdynamisierteUnterhaltsrente() As Boolean
        ' The v.dynamisierteUnterhaltsrente section is skipped unless an object is present.
        Return Not Object.Equals(Me.mvdynamisierteUnterhaltsrente, Nothing)
    End Function

    ''' <remarks/>
    Public Overridable Function ShouldSerializelfdNrforderungsaufstellung() As Boolean
        ' This reads through the property rather than the field. For "7" the element is written;
        ' for Nothing or an empty string it is skipped.
        Return Not String.IsNullOrEmpty(lfdNrforderungsaufstellung)
    End Function

    ''' <summary>
    ''' Serializes current TypeZVSTRForderungsaufstellungUnterhaltsforderung object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        Dim streamReader As StreamReader = Nothing
        Dim memoryStream As MemoryStream = Nothing
        Try
            ' The XML is built as bytes in memory first and then decoded back into the returned
            ' string.
            memoryStream = New MemoryStream()
            Dim xmlWriterSettings As New XmlWriterSettings()
            ' Two-space indentation, with each attribute on its own line. These settings change
            ' only whitespace in the output, not the data.
            xmlWriterSettings.Indent = true
            xmlWriterSettings.IndentChars = "  "
            xmlWriterSettings.NewLineOnAttributes = true
            Dim xmlWriter As XmlWriter = XmlWriter.Create(memoryStream, xmlWriterSettings)
            ' Uses the cached shared serializer. The ShouldSerialize methods above decide which
            ' optional elements end up in the stream.
            SerializerXml.Serialize(xmlWriter, Me)
            ' Writing leaves the stream position at the end. Without this rewind, ReadToEnd would
            ' find nothing and return an empty string.
            memoryStream.Seek(0, SeekOrigin.Begin)
            streamReader = New StreamReader(memoryStream)
            ' Assigning to the function name sets the return value. The Finally block still runs
            ' before control returns.
            Serialize = streamReader.ReadToEnd
        Finally
            ' Disposing the reader also closes memoryStream. The second Dispose below then does
            ' nothing harmful for a MemoryStream.
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose
            End If
            If (Not (memoryStream) Is Nothing) Then
                memoryStream.Dispose
            End If
        End Try
    End Function

    ''' <summary>
    ''' Deserializes workflow markup into an TypeZVSTRForderungsaufstellungUnterhaltsforderung object
    ''' </summary>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output TypeZVSTRForderungsaufstellungUnterhaltsforderung object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(input As String, ByRef obj as TypeZVSTRForderungsaufstellungUnterhaltsforderung, ByRef exception As Exception) As Boolean
        ' Both outputs are cleared before the attempt. On failure obj stays Nothing and exception
        ' holds the error; on success exception stays Nothing.
        exception = Nothing
        obj = Nothing
        try
            obj = Deserialize(input)
            return true
        Catch ex As Exception
            exception = ex
            return false
        End Try
    End Function

    Public Shared Function Deserialize(input As String, ByRef obj As TypeZVSTRForderungsaufstellungUnterhaltsforderung) As Boolean
        Dim exception As Exception = Nothing
        ' The exception detail is dropped, so the caller learns only success or failure and gets
        ' Nothing in obj on failure.
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(input As String) As TypeZVSTRForderungsaufstellungUnterhaltsforderung
        Dim stringReader As StringReader = Nothing
        Try
            ' A Nothing input makes the StringReader constructor throw ArgumentNullException, and
            ' this overload lets it propagate.
            stringReader = New StringReader(input)
            ' The root element must match this type's XML mapping, or Deserialize throws. The
            ' CType only narrows the Object result to this class.
            Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)),TypeZVSTRForderungsaufstellungUnterhaltsforderung)
        Finally
            If Not stringReader Is Nothing Then
                stringReader.Dispose
            End If
        End Try
    End Function

    Public Shared Function Deserialize(s As Stream) As TypeZVSTRForderungsaufstellungUnterhaltsforderung
        ' Reads from the stream's current position and leaves the stream open, so the caller keeps
        ' ownership and must dispose it.
        Return CType(SerializerXml.Deserialize(s),TypeZVSTRForderungsaufstellungUnterhaltsforderung)
    End Function

    ''' <summary>
    ''' Serializes current TypeZVSTRForderungsaufstellungUnterhaltsforderung object into file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
        ' Follows the same pattern as the Boolean Deserialize: errors from serializing or from
        ' file I/O become False, with the error in exception.
        exception = Nothing
        try
            SaveToFile(fileName)
            return true
        Catch e As Exception
            exception = e
            return false
        End Try
    End Function

    Public Overridable Sub SaveToFile(fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            ' Calls the overridable Serialize, so a subclass that overrides Serialize also changes
            ' what gets saved.
            Dim xmlString As String = Serialize()
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            ' CreateText creates the file or overwrites an existing one and writes UTF-8 text. The
            ' target directory must already exist.
            streamWriter = xmlFile.CreateText()
            ' WriteLine adds a line break after the XML, so the file ends with one newline beyond
            ' the serialized text.
            streamWriter.WriteLine(xmlString)
            ' Close flushes the text to disk. The Dispose in Finally covers the path where an
            ' earlier step threw before this line.
            streamWriter.Close()
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Deserializes xml markup from file into an TypeZVSTRForderungsaufstellungUnterhaltsforderung object
    ''' </summary>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="obj">Output TypeZVSTRForderungsaufstellungUnterhaltsforderung object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeZVSTRForderungsaufstellungUnterhaltsforderung, ByRef exception As Exception) As Boolean
        ' Outputs are reset first, so a missing file or bad XML leaves obj as Nothing and the
        ' cause in exception.
        exception = Nothing
        obj = Nothing
        try
            obj = LoadFromFile(fileName)
            return true
        Catch ex As Exception
            exception = ex
            return false
        End Try
    End Function

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeZVSTRForderungsaufstellungUnterhaltsforderung) As Boolean
        Dim exception As Exception = Nothing
        ' Only the Boolean result reaches the caller here; the exception from the full overload is
        ' discarded.
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(fileName As String) As TypeZVSTRForderungsaufstellungUnterhaltsforderung
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' FileMode.Open requires an existing file and throws FileNotFoundException otherwise.
            ' Read access is all that loading needs.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            ' The whole file is read into one string before any parsing starts.
            Dim xmlString As String = sr.ReadToEnd
            ' Both streams are closed before Deserialize runs, so the file is not held open while
            ' parsing. Disposing them again in Finally has no further effect.
            sr.Close
            file.Close
            ' Parsing errors propagate from here; the Boolean overloads above turn them into a
            ' False result.
            Return Deserialize(xmlString)
        Finally
            If (Not (file) Is Nothing) Then
                file.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Shared across all instances of this class, so once built, every caller uses the same
    ''' serializer.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVGWeitereAuslagen
    
    ''' <summary>
    ''' Record with a text label and a decimal amount, mapped as an anonymous XML type, so it is
    ''' written only as the content of an element declared by another type. Both properties are
    ''' written as child elements named after the properties. The class has its own cached
    ''' serializer and the same string and file round-trip methods as the claim class.
    ''' </summary>
    Private _shouldSerializebetrag As Boolean
    
    ''' <summary>
    ''' Label text; ShouldSerializebezeichnung omits the element when this is Nothing or empty.
    ''' </summary>
    Private mbezeichnung As String
    
    ''' <summary>
    ''' The amount is written as a betrag element whenever the record is serialized, including the
    ''' default 0.
    ''' </summary>
    Private mbetrag As Decimal
    
    '''<remarks/>
    Public Property bezeichnung() As String
        Get
            Return Me.mbezeichnung
        End Get
        Set(value As String)
            Me.mbezeichnung = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property betrag() As Decimal
        Get
            Return Me.mbetrag
        End Get
        Set(value As Decimal)
            Me.mbetrag = value
            Me._shouldSerializebetrag = true
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
       Get
          If _serializerXml Is Nothing Then
             ' Built once, on first access, and cached for every later call on this class.
             _serializerXml = (New XmlSerializerFactory()).CreateSerializer(GetType(TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVGWeitereAuslagen))
          End If

          Return _serializerXml
       
       End Get
    End Property
    
    ''' <remarks/>
    Public Overridable Function ShouldSerializebetrag() As Boolean
        ' The boxed Decimal is compared with a null reference, so the result is True for every
        ' amount. For example, an unset betrag still appears with the value 0.
        Return Not Object.Equals(Me.mbetrag, Nothing)
    End Function

    ''' <remarks/>
    Public Overridable Function ShouldSerializebezeichnung() As Boolean
        ' A label of Nothing or an empty string produces no bezeichnung element; any other text is
        ' written as is.
        Return Not String.IsNullOrEmpty(bezeichnung)
    End Function

    ''' <summary>
    ''' Serializes current TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVGWeitereAuslagen object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        Dim streamReader As StreamReader = Nothing
        Dim memoryStream As MemoryStream = Nothing
        Try
            ' Serialization goes into memory first; the bytes are turned back into a string at the
            ' end.
            memoryStream = New MemoryStream()
            Dim xmlWriterSettings As New XmlWriterSettings()
            xmlWriterSettings.Indent = true
            xmlWriterSettings.IndentChars = "  "
            xmlWriterSettings.NewLineOnAttributes = true
            ' The writer uses the same whitespace settings as the claim class: two-space
            ' indentation and one attribute per line.
            Dim xmlWriter As XmlWriter = XmlWriter.Create(memoryStream, xmlWriterSettings)
            SerializerXml.Serialize(xmlWriter, Me)
            ' Rewinding is required because the serializer left the position at the end of the
            ' written data.
            memoryStream.Seek(0, SeekOrigin.Begin)
            streamReader = New StreamReader(memoryStream)
            Serialize = streamReader.ReadToEnd
        Finally
            ' Closing the reader also closes memoryStream, so the second Dispose has nothing left
            ' to release.
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose
            End If
            If (Not (memoryStream) Is Nothing) Then
                memoryStream.Dispose
            End If
        End Try
    End Function

    ''' <summary>
    ''' Deserializes workflow markup into an TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVGWeitereAuslagen object
    ''' </summary>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVGWeitereAuslagen object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(input As String, ByRef obj as TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVGWeitereAuslagen, ByRef exception As Exception) As Boolean
        ' obj and exception are cleared before the attempt, so a False result always comes with
        ' obj Nothing.
        exception = Nothing
        obj = Nothing
        try
            obj = Deserialize(input)
            return true
        Catch ex As Exception
            ' The caught exception is handed back instead of rethrown. A caller that ignores the
            ' result and checks only obj sees Nothing.
            exception = ex
            return false
        End Try
    End Function

    Public Shared Function Deserialize(input As String, ByRef obj As TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVGWeitereAuslagen) As Boolean
        Dim exception As Exception = Nothing
        ' A convenience overload that keeps the False-on-failure behaviour but throws the
        ' exception detail away.
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(input As String) As TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVGWeitereAuslagen
        Dim stringReader As StringReader = Nothing
        Try
            ' The string is wrapped in a reader so that XmlReader can parse it. A Nothing input
            ' throws here, before any parsing.
            stringReader = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)),TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVGWeitereAuslagen)
        Finally
            If Not stringReader Is Nothing Then
                stringReader.Dispose
            End If
        End Try
    End Function

    Public Shared Function Deserialize(s As Stream) As TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVGWeitereAuslagen
        ' The caller keeps ownership of the stream; it is neither rewound nor closed here.
        Return CType(SerializerXml.Deserialize(s),TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVGWeitereAuslagen)
    End Function

    ''' <summary>
    ''' Serializes current TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVGWeitereAuslagen object into file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
        ' Any error from Serialize or from file writing turns into False here, with the error in
        ' exception.
        exception = Nothing
        try
            SaveToFile(fileName)
            return true
        Catch e As Exception
            exception = e
            return false
        End Try
    End Function

    Public Overridable Sub SaveToFile(fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            ' The text comes from the overridable Serialize, so overrides of Serialize flow into
            ' the saved file.
            Dim xmlString As String = Serialize()
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            ' An existing file at this path is replaced. The new file holds UTF-8 text followed by
            ' the line break from WriteLine.
            streamWriter = xmlFile.CreateText()
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Deserializes xml markup from file into an TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVGWeitereAuslagen object
    ''' </summary>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="obj">Output TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVGWeitereAuslagen object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVGWeitereAuslagen, ByRef exception As Exception) As Boolean
        ' The same reset-then-try pattern as the Boolean Deserialize, applied to reading a file.
        exception = Nothing
        obj = Nothing
        try
            obj = LoadFromFile(fileName)
            return true
        Catch ex As Exception
            exception = ex
            return false
        End Try
    End Function

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVGWeitereAuslagen) As Boolean
        Dim exception As Exception = Nothing
        ' Only success or failure is reported; the exception detail is lost.
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(fileName As String) As TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVGWeitereAuslagen
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' The file must exist. It is opened only for reading and released before parsing
            ' begins.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            ' The string overload of Deserialize does the parsing, so failures here match those of
            ' Deserialize(String).
            Return Deserialize(xmlString)
        Finally
            If (Not (file) Is Nothing) Then
                file.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' One serializer per class, shared by all instances once it has been created.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungSonstigeKosten
    
    ''' <summary>
    ''' Another anonymous-type record with a text label, with its amount held in betragInEuro. Its
    ''' element names are bezeichnung and betragInEuro, taken from the property names. It carries
    ''' its own cached serializer and the same round-trip helpers as the classes above.
    ''' </summary>
    Private _shouldSerializebetragInEuro As Boolean
    
    Private mbezeichnung As String
    
    ''' <summary>
    ''' The amount is always written as betragInEuro, since ShouldSerializebetragInEuro is True for
    ''' any value, 0 included.
    ''' </summary>
    Private mbetragInEuro As Decimal
    
    '''<remarks/>
    Public Property bezeichnung() As String
        Get
            Return Me.mbezeichnung
        End Get
        Set(value As String)
            Me.mbezeichnung = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property betragInEuro() As Decimal
        Get
            Return Me.mbetragInEuro
        End Get
        Set(value As Decimal)
            Me.mbetragInEuro = value
            Me._shouldSerializebetragInEuro = true
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
       Get
          If _serializerXml Is Nothing Then
             ' The serializer for this class is created only when first needed, then reused.
             _serializerXml = (New XmlSerializerFactory()).CreateSerializer(GetType(TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungSonstigeKosten))
          End If

          Return _serializerXml
       
       End Get
    End Property
    
    ''' <remarks/>
    Public Overridable Function ShouldSerializebetragInEuro() As Boolean
        ' Comparing the boxed Decimal with a null reference never matches, so this returns True
        ' whatever amount is stored.
        Return Not Object.Equals(Me.mbetragInEuro, Nothing)
    End Function

    ''' <remarks/>
    Public Overridable Function ShouldSerializebezeichnung() As Boolean
        ' The bezeichnung element is dropped for Nothing or an empty string and written for any
        ' other text.
        Return Not String.IsNullOrEmpty(bezeichnung)
    End Function

    ''' <summary>
    ''' Serializes current TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungSonstigeKosten object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        Dim streamReader As StreamReader = Nothing
        Dim memoryStream As MemoryStream = Nothing
        Try
            ' The XML is written to memory and then read back out as a string.
            memoryStream = New MemoryStream()
            Dim xmlWriterSettings As New XmlWriterSettings()
            xmlWriterSettings.Indent = true
            xmlWriterSettings.IndentChars = "  "
            xmlWriterSettings.NewLineOnAttributes = true
            Dim xmlWriter As XmlWriter = XmlWriter.Create(memoryStream, xmlWriterSettings)
            ' Which optional elements appear is decided here by the ShouldSerialize methods of
            ' this class.
            SerializerXml.Serialize(xmlWriter, Me)
            ' Without this rewind the reader would start at the end of the data and return an
            ' empty string.
            memoryStream.Seek(0, SeekOrigin.Begin)
            streamReader = New StreamReader(memoryStream)
            Serialize = streamReader.ReadToEnd
        Finally
            ' The reader's Dispose closes the underlying MemoryStream as well, so the order of
            ' these two calls does not matter.
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose
            End If
            If (Not (memoryStream) Is Nothing) Then
                memoryStream.Dispose
            End If
        End Try
    End Function

    ''' <summary>
    ''' Deserializes workflow markup into an TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungSonstigeKosten object
    ''' </summary>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungSonstigeKosten object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(input As String, ByRef obj as TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungSonstigeKosten, ByRef exception As Exception) As Boolean
        ' Resetting obj first guarantees that a failed parse never leaves an earlier object in the
        ' caller's variable.
        exception = Nothing
        obj = Nothing
        try
            obj = Deserialize(input)
            return true
        Catch ex As Exception
            exception = ex
            return false
        End Try
    End Function

    Public Shared Function Deserialize(input As String, ByRef obj As TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungSonstigeKosten) As Boolean
        Dim exception As Exception = Nothing
        ' Delegates to the full overload and ignores the exception it returns.
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(input As String) As TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungSonstigeKosten
        Dim stringReader As StringReader = Nothing
        Try
            ' XmlReader.Create reads from the string through this reader. A Nothing input throws
            ' ArgumentNullException here.
            stringReader = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)),TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungSonstigeKosten)
        Finally
            If Not stringReader Is Nothing Then
                stringReader.Dispose
            End If
        End Try
    End Function

    Public Shared Function Deserialize(s As Stream) As TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungSonstigeKosten
        ' Parses from wherever the stream is currently positioned and leaves the stream open for
        ' the caller.
        Return CType(SerializerXml.Deserialize(s),TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungSonstigeKosten)
    End Function

    ''' <summary>
    ''' Serializes current TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungSonstigeKosten object into file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
        ' Failures while saving are reported through the return value and exception rather than
        ' thrown.
        exception = Nothing
        try
            SaveToFile(fileName)
            return true
        Catch e As Exception
            exception = e
            return false
        End Try
    End Function

    Public Overridable Sub SaveToFile(fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            ' The XML text is produced by the overridable Serialize before any file is touched, so
            ' a serialization error leaves an existing file unchanged.
            Dim xmlString As String = Serialize()
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            ' Creating the writer truncates or creates the target file; a missing directory throws
            ' here.
            streamWriter = xmlFile.CreateText()
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Deserializes xml markup from file into an TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungSonstigeKosten object
    ''' </summary>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="obj">Output TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungSonstigeKosten object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungSonstigeKosten, ByRef exception As Exception) As Boolean
        ' obj is cleared first, so it is Nothing whenever the result is False.
        exception = Nothing
        obj = Nothing
        try
            obj = LoadFromFile(fileName)
            return true
        Catch ex As Exception
            exception = ex
            return false
        End Try
    End Function

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungSonstigeKosten) As Boolean
        Dim exception As Exception = Nothing
        ' Returns only the success flag; the underlying exception is not passed on.
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(fileName As String) As TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungSonstigeKosten
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' Throws if the file does not exist. Access is read-only because the file is only
            ' read.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            ' Both streams are already closed at this point, so parsing runs without holding the
            ' file open.
            Return Deserialize(xmlString)
        Finally
            If (Not (file) Is Nothing) Then
                file.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Cached serializer shared by every instance of this class once SerializerXml has built it.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
End Class
