' Four XML-bound classes each map their members to elements of the XJustiz namespace through
' XmlSerializer attributes, and each carries the same round-trip helpers: a lazily built shared
' serializer, Serialize to an indented string, Deserialize from a string or stream, and SaveToFile
' and LoadFromFile, which pass through those two. The GuetlicheErledigung802bZPO class nests a
' Zahlungsvereinbarung, which nests an Auswahl_einverstaendnis, whose single Item is either an
' EinverstaendnisWieFolgt object or a Boolean, chosen by element name. The Antragzustellung class
' refers to TypeZVSTRRefTitelnummer for one title. XmlSerializer calls the ShouldSerialize methods
' to decide which elements to write. The overloads with ByRef parameters catch any exception and
' report it instead of throwing.
Imports System.IO
Imports System.Xml

''' <summary>
''' Holds the delivery choices of an Antragzustellung element. Both Boolean members start as True,
''' so an instance nobody touches still serializes zustellung.allerTitel and
''' zustellung.vorpfaendungsbenachrichtigung as true.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAntragzustellung
    
    ''' <summary>
    ''' Set to True on every assignment through the matching setter, even when the value assigned is
    ''' False or the same as before.
    ''' </summary>
    Private _shouldSerializezustellungvorpfaendungsbenachrichtigung As Boolean
    
    ''' <summary>
    ''' Set to True by the zustellungallerTitel setter on every assignment, whatever the value.
    ''' </summary>
    Private _shouldSerializezustellungallerTitel As Boolean
    
    ''' <summary>
    ''' Starts True, so the element reads true unless a caller assigns False.
    ''' </summary>
    Private mzustellungallerTitel As Boolean = true
    
    ''' <summary>
    ''' Reference to one title. It stays Nothing until assigned, and while it is Nothing,
    ''' ShouldSerializezustellungeinzeltitel keeps its element out of the XML.
    ''' </summary>
    Private mzustellungeinzeltitel As TypeZVSTRRefTitelnummer
    
    Private mzustellungvorpfaendungsbenachrichtigung As Boolean = true
    
    ''' <summary>
    ''' Each entry becomes its own element. Nothing or an empty array writes none.
    ''' </summary>
    Private mzustellungsonstiges() As String
    
    ''' <summary>
    ''' Shared by all instances of this class and filled on first use by SerializerXml.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

    ''' <summary>
    ''' The element name contains a dot, which XML allows but a property name cannot, so the
    ''' attribute supplies the exact spelling used on writing and matched on reading.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("zustellung.allerTitel")>  _
    Public Property zustellungallerTitel() As Boolean
        Get
            Return Me.mzustellungallerTitel
        End Get
        Set(value As Boolean)
            Me.mzustellungallerTitel = Value
            _shouldSerializezustellungallerTitel = true
        End Set
    End Property

    ''' <summary>
    ''' Written as zustellung.einzeltitel only when ShouldSerializezustellungeinzeltitel returns
    ''' True, that is while a title object is assigned.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("zustellung.einzeltitel")>  _
    Public Property zustellungeinzeltitel() As TypeZVSTRRefTitelnummer
        Get
            Return Me.mzustellungeinzeltitel
        End Get
        Set(value As TypeZVSTRRefTitelnummer)
            Me.mzustellungeinzeltitel = Value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("zustellung.vorpfaendungsbenachrichtigung")>  _
    Public Property zustellungvorpfaendungsbenachrichtigung() As Boolean
        Get
            Return Me.mzustellungvorpfaendungsbenachrichtigung
        End Get
        Set(value As Boolean)
            Me.mzustellungvorpfaendungsbenachrichtigung = Value
            _shouldSerializezustellungvorpfaendungsbenachrichtigung = true
        End Set
    End Property

    ''' <summary>
    ''' Because the array carries XmlElementAttribute, the strings are written flat, one
    ''' zustellung.sonstiges element per entry with no wrapper. For example, {"a", "b"} gives two
    ''' sibling elements in array order, and reading collects repeated elements back into an array.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("zustellung.sonstiges")>  _
    Public Property zustellungsonstiges() As String()
        Get
            Return Me.mzustellungsonstiges
        End Get
        Set(value() As String)
            Me.mzustellungsonstiges = Value
        End Set
    End Property

    ''' <summary>
    ''' Builds the serializer on first access and keeps it in _serializerXml. Building an
    ''' XmlSerializer generates serialization code for the type, so reusing one instance spares that
    ''' cost on every later Serialize and Deserialize call.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAntragzustellung))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' XmlSerializer calls a public method named ShouldSerialize plus the property name before it
    ''' writes that member, and skips the member when the method returns False. Nothing passed to an
    ''' Object parameter is a null reference, and a boxed Boolean never equals null, so this returns
    ''' True for both True and False and zustellung.allerTitel is always written.
    ''' </summary>
    Public Overridable Function ShouldSerializezustellungallerTitel() As Boolean
        Return Not Object.Equals(Me.mzustellungallerTitel, Nothing)
    End Function

    ''' <summary>
    ''' Same test as ShouldSerializezustellungallerTitel: it returns True for either Boolean value,
    ''' so this element is always emitted.
    ''' </summary>
    Public Overridable Function ShouldSerializezustellungvorpfaendungsbenachrichtigung() As Boolean
        Return Not Object.Equals(Me.mzustellungvorpfaendungsbenachrichtigung, Nothing)
    End Function

    ''' <summary>
    ''' For the reference-typed title this is a real null check. Nothing returns False and leaves
    ''' the zustellung.einzeltitel element out, while any assigned object is written.
    ''' </summary>
    Public Overridable Function ShouldSerializezustellungeinzeltitel() As Boolean
        Return Not Object.Equals(Me.mzustellungeinzeltitel, Nothing)
    End Function

    ''' <summary>
    ''' Returns the XML text of this object. The serializer writes into a memory stream through an
    ''' indented XmlWriter, and the stream is then read back as one string. Nested elements are
    ''' indented by two spaces per level.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim r As StreamReader = Nothing
        Dim m As MemoryStream = Nothing
        Try
            m = New MemoryStream()

            Dim writer As XmlWriter
            Dim settings = New XmlWriterSettings()
            settings.Indent = True
            settings.IndentChars = "  "
            ' Puts each attribute on its own line. It takes effect only because Indent is True.
            settings.NewLineOnAttributes = True

            writer = XmlWriter.Create(m, settings)
            ' Writes the whole object graph, nested reference members included, using the element
            ' names from the attributes.
            SerializerXml.Serialize(writer, Me)

            ' Writing leaves the position at the end of the stream. Without rewinding, ReadToEnd
            ' would return an empty string.
            m.Seek(0, SeekOrigin.Begin)
            ' XmlWriterSettings encodes as UTF-8 by default, and StreamReader decodes UTF-8 by
            ' default and skips a leading byte order mark, so the bytes come back as the same
            ' text.
            r = New StreamReader(m)
            ' Assigning to the function name sets the return value. The Finally block still runs
            ' before the value goes back to the caller.
            Serialize = r.ReadToEnd
        Finally
            ' Disposing the reader also closes the memory stream it wraps. The separate check on m
            ' covers a failure before the reader was created.
            If Not (r Is Nothing) Then
                r.Dispose()
            End If

            If Not (m Is Nothing) Then
                m.Dispose()
            End If
        End Try
    End Function

    '''<summary>
    ''' Deserialisiert die XML-Daten
    '''</summary>
    Public Shared Function Deserialize(input As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAntragzustellung, ByRef exception As Exception) As Boolean
        ' Both outputs are reset first. After a False return, obj is Nothing and exception holds
        ' whatever the string overload threw, for example an InvalidOperationException from
        ' XmlSerializer for malformed XML.
        exception = Nothing

        obj = Nothing
        Try
            ' Every exception type is caught here, including ArgumentNullException for a Nothing
            ' input. None is rethrown.
            obj = Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
        End Try
        Return False
    End Function

    '''<summary>
    ''' Deserialisiert die XML-Daten
    '''</summary>
    Public Shared Function Deserialize(input As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAntragzustellung) As Boolean
        ' Drops the exception detail, so callers learn only success or failure from the return
        ' value.
        Dim ex As Exception = Nothing
        Return Deserialize(input, obj, ex)
    End Function

    '''<summary>
    ''' Deserialisiert die XML-Daten
    '''</summary>
    Public Shared Function Deserialize(input As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAntragzustellung
        ' Throws instead of returning False. A Nothing input makes the StringReader constructor
        ' throw ArgumentNullException. Malformed XML, or a root element that does not match this
        ' type, makes XmlSerializer throw InvalidOperationException.
        Dim stringReader As StringReader = Nothing
        Try
            stringReader = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)),nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAntragzustellung)
        Finally
            ' Runs in Finally, so the reader is released both on success and when deserialization
            ' throws.
            If Not (stringReader Is Nothing) Then
                stringReader.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Reads from the caller's stream at its current position and does not close it, so closing
    ''' stays the caller's job. No ByRef wrapper exists for this overload, so its exceptions always
    ''' reach the caller.
    ''' </summary>
    Public Shared Function Deserialize(s As Stream) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAntragzustellung
        Return CType(SerializerXml.Deserialize(s),nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAntragzustellung)
    End Function

    '''<summary>
    ''' Serialisiert das aktuelle Objekt und speichert die XML-Daten in einer Datei
    '''</summary>
    Public Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
        ' Returns True on success. On any failure it returns False with the caught exception in
        ' the ByRef parameter and does not rethrow.
        exception = Nothing
        Try
            ' Both SaveToFile overloads are Overridable, so if a subclass overrides the
            ' one-argument version, that override is what runs here.
            SaveToFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
        End Try
        Return False
    End Function

    '''<summary>
    ''' Serialisiert das aktuelle Objekt und speichert die XML-Daten in einer Datei
    '''</summary>
    Public Overridable Sub SaveToFile(fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            ' Serialize runs before the file is opened, so an exception while building the XML
            ' leaves any existing file untouched.
            Dim xmlString As String = Serialize
            Dim xmlFile As FileInfo = New FileInfo(fileName)

            ' CreateText creates the file or truncates an existing one, and writes UTF-8 text. A
            ' missing directory makes it throw before anything is written.
            streamWriter = xmlFile.CreateText

            ' WriteLine adds a line terminator after the XML, so the saved file ends with a
            ' newline.
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()

        Finally
            ' Close has already flushed the text on success, and Dispose afterwards does nothing
            ' more. On a failed write, this Dispose releases the file handle.
            If Not (streamWriter Is Nothing) Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    '''<summary>
    ''' Lädt ein XML-Daten aus einer Datei und erstellt ein Objekt vom Typ 'nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAntragzustellung'
    '''</summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAntragzustellung, ByRef exception As Exception) As Boolean
        ' Same pattern as the Deserialize wrapper: outputs are cleared first and every exception
        ' is caught. A missing file, for example, yields False with a FileNotFoundException in
        ' exception.
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
        End Try
        Return False
    End Function

    '''<summary>
    ''' Lädt ein XML-Daten aus einer Datei und erstellt ein Objekt vom Typ 'nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAntragzustellung'
    '''</summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAntragzustellung) As Boolean
        ' The exception detail is discarded, leaving only the Boolean result.
        Dim ex As Exception = Nothing
        Return LoadFromFile(fileName, obj, ex)
    End Function

    '''<summary>
    ''' Lädt ein XML-Daten aus einer Datei und erstellt ein Objekt vom Typ 'nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAntragzustellung'
    '''</summary>
    Public Shared Function LoadFromFile(fileName As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAntragzustellung
        ' Reads the whole file into a string and closes it, and only then passes the text to
        ' Deserialize(String). The file handle is therefore not held while parsing, and parse
        ' errors surface as they do for string input.
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' FileMode.Open throws FileNotFoundException when the file does not exist.
            ' FileAccess.Read is enough to open a read-only file.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            ' StreamReader honours a byte order mark and otherwise decodes as UTF-8, which matches
            ' what SaveToFile writes.
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            file.Close()

            Return Deserialize(xmlString)
        Finally
            ' On success these calls repeat the earlier Close calls and change nothing. When
            ' reading throws, they release the handles.
            If (Not (file) Is Nothing) Then
                file.Dispose()
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function
End Class

''' <summary>
''' Holds a restriction flag that starts True, plus an optional Zahlungsvereinbarung object and
''' free-text sonstigeWeisungen. The last two stay Nothing until assigned.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPO
    
    ''' <summary>
    ''' Set to True by the beschraenkungAufGuetlicheErledigung setter on every assignment, whatever
    ''' the value.
    ''' </summary>
    Private _shouldSerializebeschraenkungAufGuetlicheErledigung As Boolean
    
    ''' <summary>
    ''' Starts True, so a fresh instance writes the restriction as true.
    ''' </summary>
    Private mbeschraenkungAufGuetlicheErledigung As Boolean = true
    
    ''' <summary>
    ''' Nested object that is written inside this element. While it is Nothing,
    ''' ShouldSerializezahlungsvereinbarung leaves the element out.
    ''' </summary>
    Private mzahlungsvereinbarung As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarung
    
    Private msonstigeWeisungen() As String
    
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

    ''' <summary>
    ''' With no XmlElementAttribute, the element takes the property name,
    ''' beschraenkungAufGuetlicheErledigung, in the class's namespace.
    ''' </summary>
    Public Property beschraenkungAufGuetlicheErledigung() As Boolean
        Get
            Return Me.mbeschraenkungAufGuetlicheErledigung
        End Get
        Set(value As Boolean)
            Me.mbeschraenkungAufGuetlicheErledigung = Value
            _shouldSerializebeschraenkungAufGuetlicheErledigung = true
        End Set
    End Property

    ''' <summary>
    ''' Also named after the property. The nested object's content is written through this class's
    ''' serializer, not through its own Serialize method.
    ''' </summary>
    Public Property zahlungsvereinbarung() As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarung
        Get
            Return Me.mzahlungsvereinbarung
        End Get
        Set(value As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarung)
            Me.mzahlungsvereinbarung = Value
        End Set
    End Property

    ''' <summary>
    ''' XmlElementAttribute on an array writes each string as its own sonstigeWeisungen element with
    ''' no wrapper. Without it, the serializer would nest the strings inside one wrapping element.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("sonstigeWeisungen")>  _
    Public Property sonstigeWeisungen() As String()
        Get
            Return Me.msonstigeWeisungen
        End Get
        Set(value() As String)
            Me.msonstigeWeisungen = Value
        End Set
    End Property

    ''' <summary>
    ''' Lazily built and cached per class, in the same way as the first class's SerializerXml.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPO))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' As in the first class, a boxed Boolean never equals Nothing, so the restriction flag is
    ''' written whether it is True or False.
    ''' </summary>
    Public Overridable Function ShouldSerializebeschraenkungAufGuetlicheErledigung() As Boolean
        Return Not Object.Equals(Me.mbeschraenkungAufGuetlicheErledigung, Nothing)
    End Function

    ''' <summary>
    ''' A true null check on the nested object. Nothing omits zahlungsvereinbarung, and an instance
    ''' writes it together with its own children.
    ''' </summary>
    Public Overridable Function ShouldSerializezahlungsvereinbarung() As Boolean
        Return Not Object.Equals(Me.mzahlungsvereinbarung, Nothing)
    End Function

    ''' <summary>
    ''' Same in-memory round trip as the first class's Serialize. The whole nested
    ''' Zahlungsvereinbarung and Auswahl_einverstaendnis chain ends up in the one returned string.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim r As StreamReader = Nothing
        Dim m As MemoryStream = Nothing
        Try
            m = New MemoryStream()

            Dim writer As XmlWriter
            Dim settings = New XmlWriterSettings()
            settings.Indent = True
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = True

            writer = XmlWriter.Create(m, settings)
            SerializerXml.Serialize(writer, Me)

            ' Rewinding is required here too, or the read-back string would be empty.
            m.Seek(0, SeekOrigin.Begin)
            r = New StreamReader(m)
            ' Returns the text decoded from the UTF-8 bytes the writer produced.
            Serialize = r.ReadToEnd
        Finally
            If Not (r Is Nothing) Then
                r.Dispose()
            End If

            If Not (m Is Nothing) Then
                m.Dispose()
            End If
        End Try
    End Function

    '''<summary>
    ''' Deserialisiert die XML-Daten
    '''</summary>
    Public Shared Function Deserialize(input As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPO, ByRef exception As Exception) As Boolean
        ' Clears both outputs before trying, so a failed parse never leaves a stale object or
        ' exception from an earlier call.
        exception = Nothing

        obj = Nothing
        Try
            obj = Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
        End Try
        Return False
    End Function

    '''<summary>
    ''' Deserialisiert die XML-Daten
    '''</summary>
    Public Shared Function Deserialize(input As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPO) As Boolean
        Dim ex As Exception = Nothing
        ' Forwards to the three-argument overload and throws away its exception.
        Return Deserialize(input, obj, ex)
    End Function

    '''<summary>
    ''' Deserialisiert die XML-Daten
    '''</summary>
    Public Shared Function Deserialize(input As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPO
        Dim stringReader As StringReader = Nothing
        Try
            ' A Nothing input throws ArgumentNullException here, which only the ByRef overloads
            ' turn into a False result.
            stringReader = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)),nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPO)
        Finally
            If Not (stringReader Is Nothing) Then
                stringReader.Dispose()
            End If
        End Try
    End Function

    Public Shared Function Deserialize(s As Stream) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPO
        ' The caller keeps ownership of the stream, and reading starts wherever its position
        ' currently is.
        Return CType(SerializerXml.Deserialize(s),nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPO)
    End Function

    '''<summary>
    ''' Serialisiert das aktuelle Objekt und speichert die XML-Daten in einer Datei
    '''</summary>
    Public Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            ' Any exception from serializing or writing is caught and handed back through the
            ' ByRef parameter.
            SaveToFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
        End Try
        Return False
    End Function

    '''<summary>
    ''' Serialisiert das aktuelle Objekt und speichert die XML-Daten in einer Datei
    '''</summary>
    Public Overridable Sub SaveToFile(fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            ' The XML is built completely before the file is created, so an existing file is
            ' overwritten only after serialization has succeeded.
            Dim xmlString As String = Serialize
            Dim xmlFile As FileInfo = New FileInfo(fileName)

            ' Truncates an existing file of that name, so the old content is lost once writing
            ' starts.
            streamWriter = xmlFile.CreateText

            streamWriter.WriteLine(xmlString)
            streamWriter.Close()

        Finally
            If Not (streamWriter Is Nothing) Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    '''<summary>
    ''' Lädt ein XML-Daten aus einer Datei und erstellt ein Objekt vom Typ 'nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPO'
    '''</summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPO, ByRef exception As Exception) As Boolean
        ' A missing file, a locked file or unparsable content all end here as False with the
        ' exception stored.
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
        End Try
        Return False
    End Function

    '''<summary>
    ''' Lädt ein XML-Daten aus einer Datei und erstellt ein Objekt vom Typ 'nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPO'
    '''</summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPO) As Boolean
        Dim ex As Exception = Nothing
        Return LoadFromFile(fileName, obj, ex)
    End Function

    '''<summary>
    ''' Lädt ein XML-Daten aus einer Datei und erstellt ein Objekt vom Typ 'nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPO'
    '''</summary>
    Public Shared Function LoadFromFile(fileName As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPO
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' Opens an existing file for reading only. It never creates one, so an absent path
            ' throws.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            file.Close()

            ' Parsing happens after both handles are closed, and its exceptions propagate to the
            ' caller.
            Return Deserialize(xmlString)
        Finally
            If (Not (file) Is Nothing) Then
                file.Dispose()
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function
End Class

''' <summary>
''' Wraps a single choice object, auswahl_einverstaendnis. Everything else in the class is the
''' shared round-trip plumbing.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarung
    
    ''' <summary>
    ''' Stays Nothing until assigned. While it is Nothing, ShouldSerializeauswahl_einverstaendnis
    ''' omits the element, and the serialized result is an empty element for this class.
    ''' </summary>
    Private mauswahl_einverstaendnis As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarungAuswahl_einverstaendnis
    
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

    ''' <summary>
    ''' Named after the property because no XmlElementAttribute is present.
    ''' </summary>
    Public Property auswahl_einverstaendnis() As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarungAuswahl_einverstaendnis
        Get
            Return Me.mauswahl_einverstaendnis
        End Get
        Set(value As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarungAuswahl_einverstaendnis)
            Me.mauswahl_einverstaendnis = Value
        End Set
    End Property

    ''' <summary>
    ''' Cached after the first call, like the other SerializerXml properties.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarung))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Returns False only when auswahl_einverstaendnis is Nothing, so the element is written
    ''' exactly when a choice object exists.
    ''' </summary>
    Public Overridable Function ShouldSerializeauswahl_einverstaendnis() As Boolean
        Return Not Object.Equals(Me.mauswahl_einverstaendnis, Nothing)
    End Function

    ''' <summary>
    ''' Builds indented XML that includes the nested choice element when one is set.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim r As StreamReader = Nothing
        Dim m As MemoryStream = Nothing
        Try
            m = New MemoryStream()

            Dim writer As XmlWriter
            Dim settings = New XmlWriterSettings()
            settings.Indent = True
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = True

            writer = XmlWriter.Create(m, settings)
            SerializerXml.Serialize(writer, Me)

            ' Moves back to the start so that ReadToEnd sees the bytes just written.
            m.Seek(0, SeekOrigin.Begin)
            r = New StreamReader(m)
            Serialize = r.ReadToEnd
        Finally
            If Not (r Is Nothing) Then
                r.Dispose()
            End If

            If Not (m Is Nothing) Then
                m.Dispose()
            End If
        End Try
    End Function

    '''<summary>
    ''' Deserialisiert die XML-Daten
    '''</summary>
    Public Shared Function Deserialize(input As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarung, ByRef exception As Exception) As Boolean
        ' Resets the outputs so that callers can rely on obj being Nothing whenever the result is
        ' False.
        exception = Nothing

        obj = Nothing
        Try
            obj = Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
        End Try
        Return False
    End Function

    '''<summary>
    ''' Deserialisiert die XML-Daten
    '''</summary>
    Public Shared Function Deserialize(input As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarung) As Boolean
        Dim ex As Exception = Nothing
        Return Deserialize(input, obj, ex)
    End Function

    '''<summary>
    ''' Deserialisiert die XML-Daten
    '''</summary>
    Public Shared Function Deserialize(input As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarung
        Dim stringReader As StringReader = Nothing
        Try
            stringReader = New StringReader(input)
            ' The cast matches because the serializer was built for this same type. A document
            ' with a different root element fails inside Deserialize before the cast is reached.
            Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)),nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarung)
        Finally
            If Not (stringReader Is Nothing) Then
                stringReader.Dispose()
            End If
        End Try
    End Function

    Public Shared Function Deserialize(s As Stream) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarung
        ' Parses straight from the stream without buffering it into a string first.
        Return CType(SerializerXml.Deserialize(s),nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarung)
    End Function

    '''<summary>
    ''' Serialisiert das aktuelle Objekt und speichert die XML-Daten in einer Datei
    '''</summary>
    Public Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            ' Failures such as an invalid path or an unsupported Item type during serialization
            ' come back as False.
            SaveToFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
        End Try
        Return False
    End Function

    '''<summary>
    ''' Serialisiert das aktuelle Objekt und speichert die XML-Daten in einer Datei
    '''</summary>
    Public Overridable Sub SaveToFile(fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            ' Serializes first, so no file is created or truncated if serialization throws.
            Dim xmlString As String = Serialize
            Dim xmlFile As FileInfo = New FileInfo(fileName)

            streamWriter = xmlFile.CreateText

            streamWriter.WriteLine(xmlString)
            streamWriter.Close()

        Finally
            If Not (streamWriter Is Nothing) Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    '''<summary>
    ''' Lädt ein XML-Daten aus einer Datei und erstellt ein Objekt vom Typ 'nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarung'
    '''</summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarung, ByRef exception As Exception) As Boolean
        ' Clears obj and exception, then catches every exception from LoadFromFile(String).
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
        End Try
        Return False
    End Function

    '''<summary>
    ''' Lädt ein XML-Daten aus einer Datei und erstellt ein Objekt vom Typ 'nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarung'
    '''</summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarung) As Boolean
        Dim ex As Exception = Nothing
        Return LoadFromFile(fileName, obj, ex)
    End Function

    '''<summary>
    ''' Lädt ein XML-Daten aus einer Datei und erstellt ein Objekt vom Typ 'nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarung'
    '''</summary>
    Public Shared Function LoadFromFile(fileName As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarung
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' Throws FileNotFoundException for an absent file, and other IO exceptions for locked
            ' or inaccessible ones.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            ' Reads the whole content at once, so memory use grows with the file size.
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            file.Close()

            Return Deserialize(xmlString)
        Finally
            If (Not (file) Is Nothing) Then
                file.Dispose()
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function
End Class

''' <summary>
''' Models a two-way choice in a single Object property: either an EinverstaendnisWieFolgt object or
''' a Boolean written as keinEinverstaendnis.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarungAuswahl_einverstaendnis
    
    ''' <summary>
    ''' Set to True whenever Item is assigned, including an assignment of Nothing.
    ''' </summary>
    Private _shouldSerializeItem As Boolean
    
    ''' <summary>
    ''' Holds whichever branch of the choice is set. Its runtime type selects the element name that
    ''' is written.
    ''' </summary>
    Private mitem As Object
    
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

    ''' <summary>
    ''' The two XmlElementAttribute entries form a choice. On writing, an EinverstaendnisWieFolgt
    ''' instance produces einverstaendnisWieFolgt and a Boolean produces keinEinverstaendnis, so
    ''' Item = True gives &lt;keinEinverstaendnis&gt;true&lt;/keinEinverstaendnis&gt;. On reading,
    ''' the element name decides which type is created. Any other runtime type makes serialization
    ''' throw InvalidOperationException.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("einverstaendnisWieFolgt", GetType(nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarungAuswahl_einverstaendnisEinverstaendnisWieFolgt)),  _
     System.Xml.Serialization.XmlElementAttribute("keinEinverstaendnis", GetType(Boolean))>  _
    Public Property Item() As Object
        Get
            Return Me.mitem
        End Get
        Set(value As Object)
            Me.mitem = Value
            _shouldSerializeItem = true
        End Set
    End Property

    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarungAuswahl_einverstaendnis))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Item is typed Object, so Nothing here is a real null and the choice element is omitted. A
    ''' boxed False is not Nothing and is still written as keinEinverstaendnis with the value false.
    ''' </summary>
    Public Overridable Function ShouldSerializeItem() As Boolean
        Return Not Object.Equals(Me.mitem, Nothing)
    End Function

    ''' <summary>
    ''' Serializes the chosen branch under the element name that its runtime type maps to.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim r As StreamReader = Nothing
        Dim m As MemoryStream = Nothing
        Try
            m = New MemoryStream()

            Dim writer As XmlWriter
            Dim settings = New XmlWriterSettings()
            settings.Indent = True
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = True

            writer = XmlWriter.Create(m, settings)
            SerializerXml.Serialize(writer, Me)

            ' Without this rewind, the StreamReader would start at the end and return an empty
            ' string.
            m.Seek(0, SeekOrigin.Begin)
            r = New StreamReader(m)
            Serialize = r.ReadToEnd
        Finally
            If Not (r Is Nothing) Then
                r.Dispose()
            End If

            If Not (m Is Nothing) Then
                m.Dispose()
            End If
        End Try
    End Function

    '''<summary>
    ''' Deserialisiert die XML-Daten
    '''</summary>
    Public Shared Function Deserialize(input As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarungAuswahl_einverstaendnis, ByRef exception As Exception) As Boolean
        ' Resets the outputs first, so a failed parse reports Nothing together with the caught
        ' exception.
        exception = Nothing

        obj = Nothing
        Try
            obj = Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
        End Try
        Return False
    End Function

    '''<summary>
    ''' Deserialisiert die XML-Daten
    '''</summary>
    Public Shared Function Deserialize(input As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarungAuswahl_einverstaendnis) As Boolean
        Dim ex As Exception = Nothing
        Return Deserialize(input, obj, ex)
    End Function

    '''<summary>
    ''' Deserialisiert die XML-Daten
    '''</summary>
    Public Shared Function Deserialize(input As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarungAuswahl_einverstaendnis
        Dim stringReader As StringReader = Nothing
        Try
            stringReader = New StringReader(input)
            ' The element found inside decides the type of Item: einverstaendnisWieFolgt yields an
            ' object, and keinEinverstaendnis yields a boxed Boolean.
            Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)),nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarungAuswahl_einverstaendnis)
        Finally
            If Not (stringReader Is Nothing) Then
                stringReader.Dispose()
            End If
        End Try
    End Function

    Public Shared Function Deserialize(s As Stream) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarungAuswahl_einverstaendnis
        ' Leaves the stream open and positioned after the consumed XML.
        Return CType(SerializerXml.Deserialize(s),nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarungAuswahl_einverstaendnis)
    End Function

    '''<summary>
    ''' Serialisiert das aktuelle Objekt und speichert die XML-Daten in einer Datei
    '''</summary>
    Public Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            ' Catches failures from Serialize as well as from file access, including
            ' InvalidOperationException for an Item of an unmapped type.
            SaveToFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
        End Try
        Return False
    End Function

    '''<summary>
    ''' Serialisiert das aktuelle Objekt und speichert die XML-Daten in einer Datei
    '''</summary>
    Public Overridable Sub SaveToFile(fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            ' An Item holding a type not listed in the attributes throws here, before the file is
            ' touched.
            Dim xmlString As String = Serialize
            Dim xmlFile As FileInfo = New FileInfo(fileName)

            streamWriter = xmlFile.CreateText

            streamWriter.WriteLine(xmlString)
            ' Flushes the text to disk. The Dispose in Finally covers the failure path.
            streamWriter.Close()

        Finally
            If Not (streamWriter Is Nothing) Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    '''<summary>
    ''' Lädt ein XML-Daten aus einer Datei und erstellt ein Objekt vom Typ 'nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarungAuswahl_einverstaendnis'
    '''</summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarungAuswahl_einverstaendnis, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' Delegates to the one-argument LoadFromFile, which throws on failure, and converts
            ' that into a False result.
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
        End Try
        Return False
    End Function

    '''<summary>
    ''' Lädt ein XML-Daten aus einer Datei und erstellt ein Objekt vom Typ 'nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarungAuswahl_einverstaendnis'
    '''</summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarungAuswahl_einverstaendnis) As Boolean
        Dim ex As Exception = Nothing
        Return LoadFromFile(fileName, obj, ex)
    End Function

    '''<summary>
    ''' Lädt ein XML-Daten aus einer Datei und erstellt ein Objekt vom Typ 'nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarungAuswahl_einverstaendnis'
    '''</summary>
    Public Shared Function LoadFromFile(fileName As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarungAuswahl_einverstaendnis
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' FileAccess.Read makes opening work even when the file is read-only.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            file.Close()

            ' After reading, the caller should check the runtime type of Item to find out which
            ' branch the file contained.
            Return Deserialize(xmlString)
        Finally
            If (Not (file) Is Nothing) Then
                file.Dispose()
            End If
            If (Not (sr) Is Nothing) Then
                ' Disposing after Close does nothing more on success and releases the reader when
                ' an exception occurred.
                sr.Dispose()
            End If
        End Try
    End Function
End Class
