' Holds the data of a ZPO information request message and of a vehicle record as plain objects,
' and converts each of them to and from indented XML text, files or streams through XmlSerializer.
' The root message object owns a header, base data and a Fachdaten object. The Fachdaten object in
' turn owns the request preconditions and the query parameters. Only the root class carries an
' XmlRoot element name and the schemaLocation attribute. Every class repeats one pattern: a lazily
' created shared serializer, ShouldSerialize methods that decide which members become elements,
' and Try-style wrappers that turn exceptions into a False result.
Imports System
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Schema
Imports System.Xml.Serialization


''' <summary>
''' Flat vehicle record of nine string members. Every value is kept as text, so date-like members
''' such as erstzulassung or zeitpunktaenderung are neither parsed nor checked here; whatever string
''' is assigned is written out unchanged.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class nachrichtzpoauskunftfahrzeug1500003FachdatenFahrzeug
    
    ''' <summary>
    ''' The backing fields hold values exactly as assigned or as read from XML. No property trims,
    ''' validates or converts them, and every field starts as Nothing.
    ''' </summary>
    Private mzulassungsabschnittID As String
    
    Private merstzulassung As String
    
    Private mkennzeichen As String
    
    Private mfahrzeugklasse As String
    
    Private mhersteller As String
    
    Private mmarke As String
    
    Private mtyp As String
    
    Private marbeitsgang As String
    
    Private mzeitpunktaenderung As String
    
    Public Property zulassungsabschnittID() As String
        Get
            Return Me.mzulassungsabschnittID
        End Get
        Set
            Me.mzulassungsabschnittID = value
        End Set
    End Property
    
    Public Property erstzulassung() As String
        Get
            Return Me.merstzulassung
        End Get
        Set
            Me.merstzulassung = value
        End Set
    End Property
    
    Public Property kennzeichen() As String
        Get
            Return Me.mkennzeichen
        End Get
        Set
            Me.mkennzeichen = value
        End Set
    End Property
    
    Public Property fahrzeugklasse() As String
        Get
            Return Me.mfahrzeugklasse
        End Get
        Set
            Me.mfahrzeugklasse = value
        End Set
    End Property
    
    Public Property hersteller() As String
        Get
            Return Me.mhersteller
        End Get
        Set
            Me.mhersteller = value
        End Set
    End Property
    
    Public Property marke() As String
        Get
            Return Me.mmarke
        End Get
        Set
            Me.mmarke = value
        End Set
    End Property
    
    Public Property typ() As String
        Get
            Return Me.mtyp
        End Get
        Set
            Me.mtyp = value
        End Set
    End Property
    
    Public Property arbeitsgang() As String
        Get
            Return Me.marbeitsgang
        End Get
        Set
            Me.marbeitsgang = value
        End Set
    End Property
    
    Public Property zeitpunktaenderung() As String
        Get
            Return Me.mzeitpunktaenderung
        End Get
        Set
            Me.mzeitpunktaenderung = value
        End Set
    End Property
    
    ''' <summary>
    ''' One serializer per class, built on the first use of SerializerXml and then shared by all
    ''' instances and by every Serialize, Deserialize and LoadFromFile call of this class.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer
    
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            ' Building an XmlSerializer generates the serialization code for the whole type graph,
            ' which is costly. It therefore happens only while the field is still Nothing, and
            ' later calls reuse the cached instance.
            If (_serializerXml Is Nothing) Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(nachrichtzpoauskunftfahrzeug1500003FachdatenFahrzeug))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' XmlSerializer looks up ShouldSerialize plus the property name before writing each element
    ''' and omits the element when this returns False. IsNullOrEmpty drops both Nothing and "". For
    ''' example, kennzeichen = "" serializes without a kennzeichen element and comes back from
    ''' Deserialize as Nothing.
    ''' </summary>
    Public Overridable Function ShouldSerializezulassungsabschnittID() As Boolean
        Return Not (String.IsNullOrEmpty(Me.zulassungsabschnittID))
    End Function
    
    Public Overridable Function ShouldSerializeerstzulassung() As Boolean
        Return Not (String.IsNullOrEmpty(Me.erstzulassung))
    End Function
    
    Public Overridable Function ShouldSerializekennzeichen() As Boolean
        Return Not (String.IsNullOrEmpty(Me.kennzeichen))
    End Function
    
    Public Overridable Function ShouldSerializefahrzeugklasse() As Boolean
        Return Not (String.IsNullOrEmpty(Me.fahrzeugklasse))
    End Function
    
    Public Overridable Function ShouldSerializehersteller() As Boolean
        Return Not (String.IsNullOrEmpty(Me.hersteller))
    End Function
    
    Public Overridable Function ShouldSerializemarke() As Boolean
        Return Not (String.IsNullOrEmpty(Me.marke))
    End Function
    
    Public Overridable Function ShouldSerializetyp() As Boolean
        Return Not (String.IsNullOrEmpty(Me.typ))
    End Function
    
    Public Overridable Function ShouldSerializearbeitsgang() As Boolean
        Return Not (String.IsNullOrEmpty(Me.arbeitsgang))
    End Function
    
    ''' <summary>
    ''' The match is by name. If a property is renamed without renaming its ShouldSerialize method,
    ''' the serializer no longer calls it, and an empty string is then written as an empty element.
    ''' </summary>
    Public Overridable Function ShouldSerializezeitpunktaenderung() As Boolean
        Return Not (String.IsNullOrEmpty(Me.zeitpunktaenderung))
    End Function
    
    ''' <summary>
    ''' Writes this object through the shared serializer into a memory stream, then decodes the
    ''' bytes back into a string. The result is a complete document with an XML declaration,
    ''' two-space indentation and each attribute on its own line.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim r As StreamReader = Nothing
        Dim m As MemoryStream = Nothing
        Try 
            m = New MemoryStream()
            Dim writer As XmlWriter = Nothing
            Dim settings As XmlWriterSettings = New XmlWriterSettings()
            settings.Indent = true
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = true
            writer = XmlWriter.Create(m, settings)
            SerializerXml.Serialize(writer, Me)
            ' The serializer leaves the stream positioned at its end. Reading from there would
            ' return an empty string, so the stream is rewound to position zero first.
            m.Seek(0, SeekOrigin.Begin)
            ' StreamReader decodes as UTF-8 by default, which matches the XmlWriterSettings
            ' default encoding used for writing.
            r = New StreamReader(m)
            Return r.ReadToEnd()
        Finally
            If (Not (r) Is Nothing) Then
                r.Dispose
            End If
            If (Not (m) Is Nothing) Then
                m.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Try-style overload. obj and exception are cleared first, so on failure obj is Nothing and
    ''' exception holds the cause. Any Exception from parsing is caught here rather than thrown to
    ''' the caller.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzpoauskunftfahrzeug1500003FachdatenFahrzeug, ByRef [exception] As Exception) As Boolean
        [exception] = Nothing
        obj = Nothing
        Try 
            obj = Deserialize(input)
            Return True
        Catch ex As Exception
            [exception] = ex
            Return False
        End Try
    End Function
    
    ''' <summary>
    ''' Discards the exception, so callers see only True or False and cannot tell malformed XML from
    ''' a wrong root element.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzpoauskunftfahrzeug1500003FachdatenFahrzeug) As Boolean
        Dim ex As Exception = Nothing
        Return Deserialize(input, obj, ex)
    End Function
    
    ''' <summary>
    ''' Parses a complete XML document held in a string. Malformed XML, or a root element that does
    ''' not match what this type maps to, makes XmlSerializer throw InvalidOperationException. A
    ''' Nothing input already fails in the StringReader constructor.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As nachrichtzpoauskunftfahrzeug1500003FachdatenFahrzeug
        Dim sr As StringReader = Nothing
        Try 
            sr = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)),nachrichtzpoauskunftfahrzeug1500003FachdatenFahrzeug)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Reads from the caller's stream at its current position and leaves the stream open, so the
    ''' caller keeps ownership and must dispose it.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As nachrichtzpoauskunftfahrzeug1500003FachdatenFahrzeug
        Return CType(SerializerXml.Deserialize(s),nachrichtzpoauskunftfahrzeug1500003FachdatenFahrzeug)
    End Function
    
    ''' <summary>
    ''' Wraps SaveToFile(fileName) so that serialization or I/O errors come back through exception
    ''' with a False result instead of being thrown.
    ''' </summary>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef [exception] As Exception) As Boolean
        [exception] = Nothing
        Try 
            SaveToFile(fileName)
            Return true
        Catch ex As Exception
            [exception] = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Serializes before touching the file, so a serialization failure leaves any existing file as
    ''' it was. FileInfo.CreateText creates the file or overwrites it, writing UTF-8 text, and
    ''' WriteLine appends a line break after the XML.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try 
            Dim xml As String = Serialize()
            Dim fi As FileInfo = New FileInfo(fileName)
            sw = fi.CreateText()
            sw.WriteLine(xml)
            ' Close flushes the text to disk. The Dispose in Finally covers the paths where an
            ' exception skipped this line.
            sw.Close
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' Same contract as the Deserialize Try overload, but the source is a file path. A missing file
    ''' yields False with a FileNotFoundException in exception, and obj stays Nothing.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzpoauskunftfahrzeug1500003FachdatenFahrzeug, ByRef [exception] As Exception) As Boolean
        [exception] = Nothing
        obj = Nothing
        Try 
            obj = LoadFromFile(fileName)
            Return true
        Catch ex As Exception
            [exception] = ex
            Return false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzpoauskunftfahrzeug1500003FachdatenFahrzeug) As Boolean
        Dim ex As Exception = Nothing
        Return LoadFromFile(fileName, obj, ex)
    End Function
    
    ''' <summary>
    ''' Reads the whole file into a string and hands it to Deserialize(String). The file is
    ''' therefore closed before parsing starts, and a file written by SaveToFile, including its
    ''' trailing line break, loads back.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzpoauskunftfahrzeug1500003FachdatenFahrzeug
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            ' FileMode.Open together with FileAccess.Read requires the file to exist and opens it
            ' read-only, so loading never creates or changes a file.
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim xml As String = sr.ReadToEnd()
            sr.Close
            fs.Close
            Return Deserialize(xml)
        Finally
            If (Not (fs) Is Nothing) Then
                fs.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
End Class

''' <summary>
''' Root message object. XmlRoot fixes the document element name and namespace, so only XML whose
''' root element is nachricht.zpo.auskunftsersuchen.1500004 in the XJustiz namespace deserializes
''' into this class.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de"),  _
 System.Xml.Serialization.XmlRootAttribute("nachricht.zpo.auskunftsersuchen.1500004", [Namespace]:="http://www.xjustiz.de", IsNullable:=false)>  _
Public Class nachrichtzpoauskunftsersuchen1500004
    
    Private mnachrichtenkopf As TypeGDSNachrichtenkopf
    
    Private mgrunddaten As TypeGDSGrunddaten
    
    Private mfachdaten As nachrichtzpoauskunftsersuchen1500004Fachdaten
    
    ''' <summary>
    ''' Written as the xsi:schemaLocation attribute on the root element, pairing the XJustiz
    ''' namespace with the schema file name. Because the field has an initializer, every new
    ''' instance and every serialized message carries this value unless it is set to Nothing. When
    ''' incoming XML lacks the attribute, the initializer value remains after Deserialize.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute("schemaLocation", [Namespace]:="http://www.w3.org/2001/XMLSchema-instance")>  _
    Public SchemaLocation As String = "http://www.xjustiz.de xjustiz_1500_zpo_fremdauskunft_3_3.xsd"
    
    Public Property nachrichtenkopf() As TypeGDSNachrichtenkopf
        Get
            Return Me.mnachrichtenkopf
        End Get
        Set
            Me.mnachrichtenkopf = value
        End Set
    End Property
    
    Public Property grunddaten() As TypeGDSGrunddaten
        Get
            Return Me.mgrunddaten
        End Get
        Set
            Me.mgrunddaten = value
        End Set
    End Property
    
    Public Property fachdaten() As nachrichtzpoauskunftsersuchen1500004Fachdaten
        Get
            Return Me.mfachdaten
        End Get
        Set
            Me.mfachdaten = value
        End Set
    End Property
    
    Private Shared _serializerXml As XmlSerializer
    
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                ' This serializer covers the whole message graph, including the header, base data,
                ' Fachdaten and its children.
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(nachrichtzpoauskunftsersuchen1500004))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' For these reference members, Object.Equals against Nothing is a null check. A message whose
    ''' fachdaten is Nothing serializes with only the header and base data elements.
    ''' </summary>
    Public Overridable Function ShouldSerializenachrichtenkopf() As Boolean
        Return Not (Object.Equals(Me.mnachrichtenkopf, Nothing))
    End Function
    
    Public Overridable Function ShouldSerializegrunddaten() As Boolean
        Return Not (Object.Equals(Me.mgrunddaten, Nothing))
    End Function
    
    Public Overridable Function ShouldSerializefachdaten() As Boolean
        Return Not (Object.Equals(Me.mfachdaten, Nothing))
    End Function
    
    ''' <summary>
    ''' Produces the full message document. The nested header, base data and Fachdaten objects are
    ''' written within the same serializer run; their own Serialize methods are not called.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim r As StreamReader = Nothing
        Dim m As MemoryStream = Nothing
        Try 
            m = New MemoryStream()
            Dim writer As XmlWriter = Nothing
            Dim settings As XmlWriterSettings = New XmlWriterSettings()
            settings.Indent = true
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = true
            writer = XmlWriter.Create(m, settings)
            SerializerXml.Serialize(writer, Me)
            m.Seek(0, SeekOrigin.Begin)
            r = New StreamReader(m)
            Return r.ReadToEnd()
        Finally
            If (Not (r) Is Nothing) Then
                r.Dispose
            End If
            If (Not (m) Is Nothing) Then
                m.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Same Try pattern as in the vehicle class. On failure obj is Nothing, never a partly filled
    ''' message.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzpoauskunftsersuchen1500004, ByRef [exception] As Exception) As Boolean
        [exception] = Nothing
        obj = Nothing
        Try 
            obj = Deserialize(input)
            Return True
        Catch ex As Exception
            [exception] = ex
            Return False
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzpoauskunftsersuchen1500004) As Boolean
        Dim ex As Exception = Nothing
        Return Deserialize(input, obj, ex)
    End Function
    
    ''' <summary>
    ''' Deserializing the root also builds the nested Fachdaten and precondition objects. Members
    ''' missing from the XML stay Nothing or keep their field initializer value.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As nachrichtzpoauskunftsersuchen1500004
        Dim sr As StringReader = Nothing
        Try 
            sr = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)),nachrichtzpoauskunftsersuchen1500004)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' The stream must contain a whole message document starting with the root element; it is read
    ''' from its current position.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As nachrichtzpoauskunftsersuchen1500004
        Return CType(SerializerXml.Deserialize(s),nachrichtzpoauskunftsersuchen1500004)
    End Function
    
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef [exception] As Exception) As Boolean
        [exception] = Nothing
        Try 
            SaveToFile(fileName)
            Return true
        Catch ex As Exception
            [exception] = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Writes the whole message to fileName, including the schemaLocation attribute, and replaces
    ''' any existing content.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try 
            Dim xml As String = Serialize()
            Dim fi As FileInfo = New FileInfo(fileName)
            sw = fi.CreateText()
            sw.WriteLine(xml)
            sw.Close
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose
            End If
        End Try
    End Sub
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzpoauskunftsersuchen1500004, ByRef [exception] As Exception) As Boolean
        [exception] = Nothing
        obj = Nothing
        Try 
            obj = LoadFromFile(fileName)
            Return true
        Catch ex As Exception
            [exception] = ex
            Return false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzpoauskunftsersuchen1500004) As Boolean
        Dim ex As Exception = Nothing
        Return LoadFromFile(fileName, obj, ex)
    End Function
    
    ''' <summary>
    ''' Loads a message saved by SaveToFile or any document with the same root element and
    ''' namespace.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzpoauskunftsersuchen1500004
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim xml As String = sr.ReadToEnd()
            sr.Close
            fs.Close
            Return Deserialize(xml)
        Finally
            If (Not (fs) Is Nothing) Then
                fs.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
End Class

''' <summary>
''' Payload of the request: two string identifiers plus the preconditions and the query parameters.
''' Each of these is left out of the XML when it is absent.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class nachrichtzpoauskunftsersuchen1500004Fachdaten
    
    ''' <summary>
    ''' Identifiers are plain strings. Nothing in this class checks their format or whether
    ''' antwortID refers to an existing message.
    ''' </summary>
    Private mnachrichtID As String
    
    Private mantwortID As String
    
    Private mvoraussetzungenDesAuskunftsersuchens As nachrichtzpoauskunftsersuchen1500004FachdatenVoraussetzungenDesAuskunftsersuchens
    
    Private manfrageparameter As nachrichtzpoauskunftsersuchen1500004FachdatenAnfrageparameter
    
    Public Property nachrichtID() As String
        Get
            Return Me.mnachrichtID
        End Get
        Set
            Me.mnachrichtID = value
        End Set
    End Property
    
    Public Property antwortID() As String
        Get
            Return Me.mantwortID
        End Get
        Set
            Me.mantwortID = value
        End Set
    End Property
    
    Public Property voraussetzungenDesAuskunftsersuchens() As nachrichtzpoauskunftsersuchen1500004FachdatenVoraussetzungenDesAuskunftsersuchens
        Get
            Return Me.mvoraussetzungenDesAuskunftsersuchens
        End Get
        Set
            Me.mvoraussetzungenDesAuskunftsersuchens = value
        End Set
    End Property
    
    ''' <summary>
    ''' The XML element name contains a dot, which a VB identifier cannot, so the property is mapped
    ''' explicitly. Renaming the property leaves the XML unchanged, while changing the attribute
    ''' string changes the element name on both writing and reading.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("anfrage.parameter")>  _
    Public Property anfrageparameter() As nachrichtzpoauskunftsersuchen1500004FachdatenAnfrageparameter
        Get
            Return Me.manfrageparameter
        End Get
        Set
            Me.manfrageparameter = value
        End Set
    End Property
    
    Private Shared _serializerXml As XmlSerializer
    
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(nachrichtzpoauskunftsersuchen1500004Fachdaten))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Null checks for the two child objects, as in the root class. A Fachdaten object without
    ''' preconditions serializes without that element.
    ''' </summary>
    Public Overridable Function ShouldSerializevoraussetzungenDesAuskunftsersuchens() As Boolean
        Return Not (Object.Equals(Me.mvoraussetzungenDesAuskunftsersuchens, Nothing))
    End Function
    
    Public Overridable Function ShouldSerializeanfrageparameter() As Boolean
        Return Not (Object.Equals(Me.manfrageparameter, Nothing))
    End Function
    
    ''' <summary>
    ''' The identifiers follow the string rule: Nothing and "" are both left out. An antwortID of ""
    ''' therefore comes back as Nothing after a round trip.
    ''' </summary>
    Public Overridable Function ShouldSerializenachrichtID() As Boolean
        Return Not (String.IsNullOrEmpty(Me.nachrichtID))
    End Function
    
    Public Overridable Function ShouldSerializeantwortID() As Boolean
        Return Not (String.IsNullOrEmpty(Me.antwortID))
    End Function
    
    ''' <summary>
    ''' Serializing this part on its own uses this class's serializer. The output is then a
    ''' standalone document with its own declaration, not a fragment of the root message.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim r As StreamReader = Nothing
        Dim m As MemoryStream = Nothing
        Try 
            m = New MemoryStream()
            Dim writer As XmlWriter = Nothing
            Dim settings As XmlWriterSettings = New XmlWriterSettings()
            settings.Indent = true
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = true
            writer = XmlWriter.Create(m, settings)
            SerializerXml.Serialize(writer, Me)
            m.Seek(0, SeekOrigin.Begin)
            r = New StreamReader(m)
            Return r.ReadToEnd()
        Finally
            If (Not (r) Is Nothing) Then
                r.Dispose
            End If
            If (Not (m) Is Nothing) Then
                m.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' On failure obj is Nothing and exception holds the parse error.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzpoauskunftsersuchen1500004Fachdaten, ByRef [exception] As Exception) As Boolean
        [exception] = Nothing
        obj = Nothing
        Try 
            obj = Deserialize(input)
            Return True
        Catch ex As Exception
            [exception] = ex
            Return False
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzpoauskunftsersuchen1500004Fachdaten) As Boolean
        Dim ex As Exception = Nothing
        Return Deserialize(input, obj, ex)
    End Function
    
    ''' <summary>
    ''' Expects a document whose root element is this part alone. A whole message with the root
    ''' element nachricht.zpo.auskunftsersuchen.1500004 does not match and throws.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As nachrichtzpoauskunftsersuchen1500004Fachdaten
        Dim sr As StringReader = Nothing
        Try 
            sr = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)),nachrichtzpoauskunftsersuchen1500004Fachdaten)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal s As Stream) As nachrichtzpoauskunftsersuchen1500004Fachdaten
        Return CType(SerializerXml.Deserialize(s),nachrichtzpoauskunftsersuchen1500004Fachdaten)
    End Function
    
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef [exception] As Exception) As Boolean
        [exception] = Nothing
        Try 
            SaveToFile(fileName)
            Return true
        Catch ex As Exception
            [exception] = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Writes only this part, not the surrounding message, so the file cannot be loaded as a whole
    ''' message.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try 
            Dim xml As String = Serialize()
            Dim fi As FileInfo = New FileInfo(fileName)
            sw = fi.CreateText()
            sw.WriteLine(xml)
            sw.Close
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose
            End If
        End Try
    End Sub
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzpoauskunftsersuchen1500004Fachdaten, ByRef [exception] As Exception) As Boolean
        [exception] = Nothing
        obj = Nothing
        Try 
            obj = LoadFromFile(fileName)
            Return true
        Catch ex As Exception
            [exception] = ex
            Return false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzpoauskunftsersuchen1500004Fachdaten) As Boolean
        Dim ex As Exception = Nothing
        Return LoadFromFile(fileName, obj, ex)
    End Function
    
    ''' <summary>
    ''' Reads a file written by this class's SaveToFile back into a standalone Fachdaten object.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzpoauskunftsersuchen1500004Fachdaten
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim xml As String = sr.ReadToEnd()
            sr.Close
            fs.Close
            Return Deserialize(xml)
        Finally
            If (Not (fs) Is Nothing) Then
                fs.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
End Class

''' <summary>
''' Five yes/no preconditions of the request. Each setter stores the value and also records in a
''' private flag that the value was assigned.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class nachrichtzpoauskunftsersuchen1500004FachdatenVoraussetzungenDesAuskunftsersuchens
    
    ''' <summary>
    ''' Assignment flags start as False and are set to True by the matching property setter. This
    ''' also happens when False is assigned, so the flag tells "assigned" apart from "left at
    ''' default".
    ''' </summary>
    Private _shouldSerializeladungNichtZustellbar As Boolean
    
    Private _shouldSerializekeineVollstaendigeBefriedigung As Boolean
    
    Private _shouldSerializevermoegensauskunft As Boolean
    
    Private _shouldSerializeanfragemeldebehoerde As Boolean
    
    Private _shouldSerializegueltigerVollstreckungstitel As Boolean
    
    ''' <summary>
    ''' All values start as False. This matches the DefaultValue(false) attributes on four of the
    ''' five properties; gueltigerVollstreckungstitel carries no such attribute.
    ''' </summary>
    Private mgueltigerVollstreckungstitel As Boolean = false
    
    Private manfragemeldebehoerde As Boolean = false
    
    Private mvermoegensauskunft As Boolean = false
    
    Private mkeineVollstaendigeBefriedigung As Boolean = false
    
    Private mladungNichtZustellbar As Boolean = false
    
    ''' <summary>
    ''' Once set, the flag stays True even if the value is later set back to False. No member of
    ''' this class resets it.
    ''' </summary>
    Public Property gueltigerVollstreckungstitel() As Boolean
        Get
            Return Me.mgueltigerVollstreckungstitel
        End Get
        Set
            Me.mgueltigerVollstreckungstitel = value
            Me._shouldSerializegueltigerVollstreckungstitel = true
        End Set
    End Property
    
    ''' <summary>
    ''' The element name anfrage.meldebehoerde is set explicitly because of the dot.
    ''' DefaultValue(false) declares False as the default for the XML mapping.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("anfrage.meldebehoerde"),  _
     System.ComponentModel.DefaultValueAttribute(false)>  _
    Public Property anfragemeldebehoerde() As Boolean
        Get
            Return Me.manfragemeldebehoerde
        End Get
        Set
            Me.manfragemeldebehoerde = value
            Me._shouldSerializeanfragemeldebehoerde = true
        End Set
    End Property
    
    <System.ComponentModel.DefaultValueAttribute(false)>  _
    Public Property vermoegensauskunft() As Boolean
        Get
            Return Me.mvermoegensauskunft
        End Get
        Set
            Me.mvermoegensauskunft = value
            Me._shouldSerializevermoegensauskunft = true
        End Set
    End Property
    
    <System.ComponentModel.DefaultValueAttribute(false)>  _
    Public Property keineVollstaendigeBefriedigung() As Boolean
        Get
            Return Me.mkeineVollstaendigeBefriedigung
        End Get
        Set
            Me.mkeineVollstaendigeBefriedigung = value
            Me._shouldSerializekeineVollstaendigeBefriedigung = true
        End Set
    End Property
    
    <System.ComponentModel.DefaultValueAttribute(false)>  _
    Public Property ladungNichtZustellbar() As Boolean
        Get
            Return Me.mladungNichtZustellbar
        End Get
        Set
            Me.mladungNichtZustellbar = value
            Me._shouldSerializeladungNichtZustellbar = true
        End Set
    End Property
    
    Private Shared _serializerXml As XmlSerializer
    
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(nachrichtzpoauskunftsersuchen1500004FachdatenVoraussetzungenDesAuskunftsersuchens))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Object.Equals with a boxed Boolean and Nothing compares against a null reference, which a
    ''' Boolean value never is. This method and the four below therefore always return True,
    ''' whatever the value or the assignment flags.
    ''' </summary>
    Public Overridable Function ShouldSerializegueltigerVollstreckungstitel() As Boolean
        Return Not (Object.Equals(Me.mgueltigerVollstreckungstitel, Nothing))
    End Function
    
    Public Overridable Function ShouldSerializeanfragemeldebehoerde() As Boolean
        Return Not (Object.Equals(Me.manfragemeldebehoerde, Nothing))
    End Function
    
    Public Overridable Function ShouldSerializevermoegensauskunft() As Boolean
        Return Not (Object.Equals(Me.mvermoegensauskunft, Nothing))
    End Function
    
    Public Overridable Function ShouldSerializekeineVollstaendigeBefriedigung() As Boolean
        Return Not (Object.Equals(Me.mkeineVollstaendigeBefriedigung, Nothing))
    End Function
    
    Public Overridable Function ShouldSerializeladungNichtZustellbar() As Boolean
        Return Not (Object.Equals(Me.mladungNichtZustellbar, Nothing))
    End Function
    
    ''' <summary>
    ''' Serializes the five preconditions as a standalone document. The serializer writes Boolean
    ''' values as the text true or false.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim r As StreamReader = Nothing
        Dim m As MemoryStream = Nothing
        Try 
            m = New MemoryStream()
            Dim writer As XmlWriter = Nothing
            Dim settings As XmlWriterSettings = New XmlWriterSettings()
            settings.Indent = true
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = true
            writer = XmlWriter.Create(m, settings)
            SerializerXml.Serialize(writer, Me)
            m.Seek(0, SeekOrigin.Begin)
            r = New StreamReader(m)
            Return r.ReadToEnd()
        Finally
            If (Not (r) Is Nothing) Then
                r.Dispose
            End If
            If (Not (m) Is Nothing) Then
                m.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' On failure obj is Nothing, not an object with all preconditions False, so callers can tell a
    ''' failed parse from a request with no preconditions met.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzpoauskunftsersuchen1500004FachdatenVoraussetzungenDesAuskunftsersuchens, ByRef [exception] As Exception) As Boolean
        [exception] = Nothing
        obj = Nothing
        Try 
            obj = Deserialize(input)
            Return True
        Catch ex As Exception
            [exception] = ex
            Return False
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzpoauskunftsersuchen1500004FachdatenVoraussetzungenDesAuskunftsersuchens) As Boolean
        Dim ex As Exception = Nothing
        Return Deserialize(input, obj, ex)
    End Function
    
    ''' <summary>
    ''' Boolean elements are parsed as xs:boolean, which accepts true, false, 1 and 0; any other
    ''' text throws. A missing element means its setter is never called, so that value stays False
    ''' and its assignment flag stays False.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As nachrichtzpoauskunftsersuchen1500004FachdatenVoraussetzungenDesAuskunftsersuchens
        Dim sr As StringReader = Nothing
        Try 
            sr = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)),nachrichtzpoauskunftsersuchen1500004FachdatenVoraussetzungenDesAuskunftsersuchens)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Reads from the caller's stream without closing it, exactly like the string overload but
    ''' without the StringReader.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As nachrichtzpoauskunftsersuchen1500004FachdatenVoraussetzungenDesAuskunftsersuchens
        Return CType(SerializerXml.Deserialize(s),nachrichtzpoauskunftsersuchen1500004FachdatenVoraussetzungenDesAuskunftsersuchens)
    End Function
    
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef [exception] As Exception) As Boolean
        [exception] = Nothing
        Try 
            SaveToFile(fileName)
            Return true
        Catch ex As Exception
            [exception] = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Serializes first, then overwrites fileName with the indented XML followed by a line break.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try 
            Dim xml As String = Serialize()
            Dim fi As FileInfo = New FileInfo(fileName)
            sw = fi.CreateText()
            sw.WriteLine(xml)
            sw.Close
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose
            End If
        End Try
    End Sub
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzpoauskunftsersuchen1500004FachdatenVoraussetzungenDesAuskunftsersuchens, ByRef [exception] As Exception) As Boolean
        [exception] = Nothing
        obj = Nothing
        Try 
            obj = LoadFromFile(fileName)
            Return true
        Catch ex As Exception
            [exception] = ex
            Return false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzpoauskunftsersuchen1500004FachdatenVoraussetzungenDesAuskunftsersuchens) As Boolean
        Dim ex As Exception = Nothing
        Return LoadFromFile(fileName, obj, ex)
    End Function
    
    ''' <summary>
    ''' Reads the file fully, closes it, and parses the text through Deserialize(String). Errors
    ''' from opening, reading or parsing propagate to the caller.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzpoauskunftsersuchen1500004FachdatenVoraussetzungenDesAuskunftsersuchens
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim xml As String = sr.ReadToEnd()
            sr.Close
            fs.Close
            Return Deserialize(xml)
        Finally
            If (Not (fs) Is Nothing) Then
                fs.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
End Class
