' Defines four classes that System.Xml.Serialization reads and writes, each keeping its element
' values in private fields behind public properties and carrying the same helpers. Serialize
' renders an instance to indented XML text through an XmlSerializer that is built once per class
' and cached in a shared field. SaveToFile writes that text to disk, and LoadFromFile reads a
' whole file as text and hands it to Deserialize. The serializer calls the ShouldSerialize
' functions to decide which elements appear. The Try-style overloads turn any thrown exception
' into a False result plus an out parameter. The classes connect only through property types, as
' when the Vorpfaendung class holds a BekanntePfaendbareForderung object.
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO
''' <summary>
''' Holds a reference object, a court code, a date and a reference string. The first three map to
''' dotted element names through XmlElementAttribute, while geschaeftszeichenDesHaftbefehls is
''' written under its own property name.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.xjustiz.de")> _
Public Class nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeVerhaftungschuldner

    Private _shouldSerializehaftbefehldatumDesHaftbefehls As Boolean

    ''' <summary>
    ''' If this field compares equal to Nothing, ShouldSerializerefschuldner returns False and no
    ''' ref.schuldner element is written.
    ''' </summary>
    Private mrefschuldner As TypeGDSRefRollennummer

    Private mhaftbefehlamtsgericht As CodeGDSGerichteTyp3

    ''' <summary>
    ''' As a value type this starts at the default Date rather than Nothing, so
    ''' ShouldSerializehaftbefehldatumDesHaftbefehls finds it non-null and the element is written
    ''' even when no date was assigned.
    ''' </summary>
    Private mhaftbefehldatumDesHaftbefehls As Date

    ''' <summary>
    ''' Both Nothing and an empty string keep this element out of the output; see
    ''' ShouldSerializegeschaeftszeichenDesHaftbefehls.
    ''' </summary>
    Private mgeschaeftszeichenDesHaftbefehls As String

    <System.Xml.Serialization.XmlElementAttribute("ref.schuldner")> _
    Public Property refschuldner() As TypeGDSRefRollennummer
        Get
            Return Me.mrefschuldner
        End Get
        Set
            Me.mrefschuldner = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("haftbefehl.amtsgericht")> _
    Public Property haftbefehlamtsgericht() As CodeGDSGerichteTyp3
        Get
            Return Me.mhaftbefehlamtsgericht
        End Get
        Set
            Me.mhaftbefehlamtsgericht = value
        End Set
    End Property

    ''' <summary>
    ''' DataType date makes the serializer write and read only the calendar day in xs:date form, so
    ''' a time of day in the value is dropped on output and comes back as midnight.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("haftbefehl.datumDesHaftbefehls", DataType:="date")> _
    Public Property haftbefehldatumDesHaftbefehls() As Date
        Get
            Return Me.mhaftbefehldatumDesHaftbefehls
        End Get
        Set
            Me.mhaftbefehldatumDesHaftbefehls = value
            _shouldSerializehaftbefehldatumDesHaftbefehls = True
        End Set
    End Property

    ''' <summary>
    ''' Has no XmlElementAttribute, so the serializer uses the property name itself as the element
    ''' name.
    ''' </summary>
    Public Property geschaeftszeichenDesHaftbefehls() As String
        Get
            Return Me.mgeschaeftszeichenDesHaftbefehls
        End Get
        Set
            Me.mgeschaeftszeichenDesHaftbefehls = value
        End Set
    End Property

    ''' <summary>
    ''' Builds the serializer on first use and stores it in the shared _serializerXml, so every
    ''' instance and every static Deserialize call of this class reuse one serializer instead of
    ''' generating a new one each time.
    ''' </summary>
    Private Overloads Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = (New XmlSerializerFactory()).CreateSerializer(GetType(nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeVerhaftungschuldner))
            End If
            Return _serializerXml
        End Get
    End Property
    Private Shared _serializerXml As XmlSerializer

    ''' <summary>
    ''' The serializer calls ShouldSerialize plus the property name before writing each element, and
    ''' a False result omits it. Object.Equals boxes the Date, and a boxed value never equals
    ''' Nothing, so this returns True for every instance.
    ''' </summary>
    Public Overridable Function ShouldSerializehaftbefehldatumDesHaftbefehls() As Boolean
        Return Not Object.Equals(mhaftbefehldatumDesHaftbefehls, Nothing)
    End Function

    ''' <summary>
    ''' Returns False when the reference field compares equal to Nothing, so an unassigned
    ''' ref.schuldner produces no element.
    ''' </summary>
    Public Overridable Function ShouldSerializerefschuldner() As Boolean
        Return Not Object.Equals(mrefschuldner, Nothing)
    End Function

    Public Overridable Function ShouldSerializehaftbefehlamtsgericht() As Boolean
        Return Not Object.Equals(mhaftbefehlamtsgericht, Nothing)
    End Function

    ''' <summary>
    ''' Checks the property rather than the field. String.IsNullOrEmpty treats Nothing and "" alike,
    ''' so an empty reference string is never written as an empty element.
    ''' </summary>
    Public Overridable Function ShouldSerializegeschaeftszeichenDesHaftbefehls() As Boolean
        Return Not String.IsNullOrEmpty(geschaeftszeichenDesHaftbefehls)
    End Function

    ''' <summary>
    ''' Writes into a MemoryStream through a configured XmlWriter, rewinds the stream and reads it
    ''' back as one string. The Finally block disposes the reader and the stream whether or not
    ''' serialization throws.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim r As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing

        Try
            ms = New MemoryStream()

            Dim xws As XmlWriterSettings = New XmlWriterSettings()
            xws.Indent = True
            xws.IndentChars = "  "
            ' Indents two spaces per level, and NewLineOnAttributes puts each attribute on its own
            ' line, including the namespace declarations the serializer adds to the root element.
            xws.NewLineOnAttributes = True

            Dim wr As XmlWriter = XmlWriter.Create(ms, xws)

            ' Writes the whole object graph, including nested objects held in properties, and
            ' consults the ShouldSerialize functions for each element.
            SerializerXml.Serialize(wr, Me)

            ' After writing, the position sits at the end of the stream, so without this rewind
            ' ReadToEnd would return an empty string.
            ms.Seek(0, SeekOrigin.Begin)

            ' StreamReader decodes the bytes as text and recognises a UTF-8 byte order mark at the
            ' start, so the mark does not appear in the returned string.
            r = New StreamReader(ms)

            Return r.ReadToEnd()

        Finally
            ' Disposes the reader before the stream it wraps. The later MemoryStream disposal then
            ' does nothing, but it still releases the stream when the reader was never created.
            If (Not (r) Is Nothing) Then
                r.Dispose()
            End If
            If (Not (ms) Is Nothing) Then
                ms.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Clears both out parameters first, so any failure leaves obj as Nothing. Returns True with
    ''' the parsed object, or False with the caught exception in exception.
    ''' </summary>
    Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeVerhaftungschuldner, ByRef exception As Exception) As Boolean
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

    Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeVerhaftungschuldner) As Boolean
        ' Passing the literal Nothing to a ByRef parameter makes VB write the caught exception
        ' into a temporary, so this caller sees only True or False.
        Return Deserialize(input, obj, Nothing)
    End Function

    ''' <summary>
    ''' Malformed text, or a root element that does not match this type, makes the serializer throw
    ''' InvalidOperationException, which reaches the caller unchanged.
    ''' </summary>
    Public Shared Overloads Function Deserialize(ByVal input As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeVerhaftungschuldner
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            ' The serializer returns Object. CType narrows it to this class, which matches because
            ' the cached serializer was built for exactly this type.
            Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)), nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeVerhaftungschuldner)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Reads from the caller's stream at its current position. This overload neither rewinds nor
    ''' closes the stream, so the caller keeps that job.
    ''' </summary>
    Public Shared Overloads Function Deserialize(ByVal s As Stream) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeVerhaftungschuldner
        Return CType(SerializerXml.Deserialize(s), nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeVerhaftungschuldner)
    End Function

    ''' <summary>
    ''' Returns False instead of throwing and hands the exception back through the out parameter. If
    ''' the failure happens while writing, the target file may already be created or truncated.
    ''' </summary>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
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
    ''' Serializes before opening the file, so an object that cannot be serialized leaves an
    ''' existing file untouched.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            Dim xml As String = Serialize
            Dim xmlFile As System.IO.FileInfo
            xmlFile = New System.IO.FileInfo(fileName)
            ' CreateText creates the file or overwrites an existing one and writes UTF-8, which
            ' matches the encoding named in the XML declaration from Serialize.
            sw = xmlFile.CreateText
            ' WriteLine adds a line break after the XML, so the file ends with one newline more
            ' than the string Serialize returned.
            sw.WriteLine(xml)
            sw.Close()
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as the Deserialize wrapper: obj is Nothing and exception holds the error
    ''' whenever the file is missing, unreadable or not valid XML for this type.
    ''' </summary>
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeVerhaftungschuldner, ByRef exception As Exception) As Boolean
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

    Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeVerhaftungschuldner) As Boolean
        Return LoadFromFile(fileName, obj, Nothing)
    End Function

    Public Shared Overloads Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeVerhaftungschuldner
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' FileMode.Open throws when the file does not exist instead of creating it. Read-only
            ' access lets a file that is not writable still be loaded.
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim xml As String = sr.ReadToEnd()
            ' Reads the whole text and closes both handles before parsing, so the file is released
            ' while Deserialize runs.
            sr.Close()
            fs.Close()
            Return Deserialize(xml)
        Finally
            ' These Dispose calls repeat the explicit Close above at no cost, and they release the
            ' handles when an exception skipped those lines.
            If (Not (fs) Is Nothing) Then
                fs.Dispose()
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function
End Class

''' <summary>
''' Holds a nested BekanntePfaendbareForderung object and a free-text string. Neither property has
''' an XmlElementAttribute, so each is written under its property name.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.xjustiz.de")> _
Public Class nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeVorpfaendung

    ''' <summary>
    ''' Written as a child element containing the nested object's own elements. When this field is
    ''' Nothing, ShouldSerializebekanntePfaendbareForderung drops the whole child.
    ''' </summary>
    Private mbekanntePfaendbareForderung As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeVorpfaendungBekanntePfaendbareForderung

    Private mfolgendeForderungen As String

    Public Property bekanntePfaendbareForderung() As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeVorpfaendungBekanntePfaendbareForderung
        Get
            Return Me.mbekanntePfaendbareForderung
        End Get
        Set
            Me.mbekanntePfaendbareForderung = value
        End Set
    End Property

    Public Property folgendeForderungen() As String
        Get
            Return Me.mfolgendeForderungen
        End Get
        Set
            Me.mfolgendeForderungen = value
        End Set
    End Property

    ''' <summary>
    ''' Each class declares its own _serializerXml, so this cache is separate from the others. A
    ''' serializer built for this type also handles the nested type reached through
    ''' bekanntePfaendbareForderung.
    ''' </summary>
    Private Overloads Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = (New XmlSerializerFactory()).CreateSerializer(GetType(nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeVorpfaendung))
            End If
            Return _serializerXml
        End Get
    End Property
    Private Shared _serializerXml As XmlSerializer

    ''' <summary>
    ''' Returns False when no nested object is assigned, so no empty child element is produced for
    ''' it.
    ''' </summary>
    Public Overridable Function ShouldSerializebekanntePfaendbareForderung() As Boolean
        Return Not Object.Equals(mbekanntePfaendbareForderung, Nothing)
    End Function

    ''' <summary>
    ''' Nothing and "" both return False, so the text element appears only when it has at least one
    ''' character.
    ''' </summary>
    Public Overridable Function ShouldSerializefolgendeForderungen() As Boolean
        Return Not String.IsNullOrEmpty(folgendeForderungen)
    End Function

    ''' <summary>
    ''' Follows the same steps as the first class's Serialize. The nested object's values appear as
    ''' indented children one level below the bekanntePfaendbareForderung element.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim r As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing

        Try
            ms = New MemoryStream()

            Dim xws As XmlWriterSettings = New XmlWriterSettings()
            xws.Indent = True
            xws.IndentChars = "  "
            xws.NewLineOnAttributes = True

            Dim wr As XmlWriter = XmlWriter.Create(ms, xws)

            SerializerXml.Serialize(wr, Me)

            ms.Seek(0, SeekOrigin.Begin)

            r = New StreamReader(ms)

            Return r.ReadToEnd()

        Finally
            If (Not (r) Is Nothing) Then
                r.Dispose()
            End If
            If (Not (ms) Is Nothing) Then
                ms.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Never throws. On failure obj stays Nothing and exception receives whatever the string
    ''' overload threw.
    ''' </summary>
    Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeVorpfaendung, ByRef exception As Exception) As Boolean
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
    ''' The exception is discarded into a temporary because Nothing is passed by reference.
    ''' </summary>
    Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeVorpfaendung) As Boolean
        Return Deserialize(input, obj, Nothing)
    End Function

    ''' <summary>
    ''' Wraps the text in a StringReader and an XmlReader. The Finally block disposes the
    ''' StringReader even when parsing throws.
    ''' </summary>
    Public Shared Overloads Function Deserialize(ByVal input As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeVorpfaendung
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)), nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeVorpfaendung)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Leaves the caller's stream open and at whatever position the serializer stopped reading.
    ''' </summary>
    Public Shared Overloads Function Deserialize(ByVal s As Stream) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeVorpfaendung
        Return CType(SerializerXml.Deserialize(s), nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeVorpfaendung)
    End Function

    ''' <summary>
    ''' Turns any failure of the throwing SaveToFile into a False return plus the exception.
    ''' </summary>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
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
    ''' Builds the complete XML string first, so a serialization error never opens or truncates the
    ''' target file.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            Dim xml As String = Serialize
            Dim xmlFile As System.IO.FileInfo
            xmlFile = New System.IO.FileInfo(fileName)
            sw = xmlFile.CreateText
            sw.WriteLine(xml)
            sw.Close()
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' On a missing file, a read error or invalid XML, returns False with obj set to Nothing.
    ''' </summary>
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeVorpfaendung, ByRef exception As Exception) As Boolean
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

    Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeVorpfaendung) As Boolean
        Return LoadFromFile(fileName, obj, Nothing)
    End Function

    ''' <summary>
    ''' Opens the file for reading only, loads all of it as text and then parses it with the string
    ''' overload of Deserialize.
    ''' </summary>
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeVorpfaendung
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim xml As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            Return Deserialize(xml)
        Finally
            If (Not (fs) Is Nothing) Then
                fs.Dispose()
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function
End Class

''' <summary>
''' Pairs a Boolean flag that defaults to True with an optional exception text.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.xjustiz.de")> _
Public Class nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeVorpfaendungBekanntePfaendbareForderung

    Private _shouldSerializebekanntePfaendbareForderungen As Boolean

    Private mbekanntePfaendbareForderungen As Boolean

    Private mausnahmeFolgenderForderungen As String

    ''' <summary>
    ''' XmlSerializer creates objects through this parameterless constructor and then assigns only
    ''' the elements present. Input without a bekanntePfaendbareForderungen element therefore yields
    ''' True, not False.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.mbekanntePfaendbareForderungen = True
    End Sub

    Public Property bekanntePfaendbareForderungen() As Boolean
        Get
            Return Me.mbekanntePfaendbareForderungen
        End Get
        Set
            Me.mbekanntePfaendbareForderungen = value
            _shouldSerializebekanntePfaendbareForderungen = True
        End Set
    End Property

    Public Property ausnahmeFolgenderForderungen() As String
        Get
            Return Me.mausnahmeFolgenderForderungen
        End Get
        Set
            Me.mausnahmeFolgenderForderungen = value
        End Set
    End Property

    ''' <summary>
    ''' Built on first use and shared by all instances of this class, including instances nested
    ''' inside a Vorpfaendung object that are serialized on their own.
    ''' </summary>
    Private Overloads Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = (New XmlSerializerFactory()).CreateSerializer(GetType(nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeVorpfaendungBekanntePfaendbareForderung))
            End If
            Return _serializerXml
        End Get
    End Property
    Private Shared _serializerXml As XmlSerializer

    ''' <summary>
    ''' A boxed Boolean never equals Nothing, so this returns True for every instance and the flag
    ''' element is always written, as true for a freshly constructed object.
    ''' </summary>
    Public Overridable Function ShouldSerializebekanntePfaendbareForderungen() As Boolean
        Return Not Object.Equals(mbekanntePfaendbareForderungen, Nothing)
    End Function

    ''' <summary>
    ''' Keeps the text element out of the output when it is Nothing or empty.
    ''' </summary>
    Public Overridable Function ShouldSerializeausnahmeFolgenderForderungen() As Boolean
        Return Not String.IsNullOrEmpty(ausnahmeFolgenderForderungen)
    End Function

    ''' <summary>
    ''' Example: a new instance with ausnahmeFolgenderForderungen left Nothing serializes to a root
    ''' holding a single bekanntePfaendbareForderungen element with text true, because the string
    ''' check suppresses the other element.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim r As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing

        Try
            ms = New MemoryStream()

            Dim xws As XmlWriterSettings = New XmlWriterSettings()
            xws.Indent = True
            xws.IndentChars = "  "
            xws.NewLineOnAttributes = True

            Dim wr As XmlWriter = XmlWriter.Create(ms, xws)

            SerializerXml.Serialize(wr, Me)

            ms.Seek(0, SeekOrigin.Begin)

            r = New StreamReader(ms)

            Return r.ReadToEnd()

        Finally
            If (Not (r) Is Nothing) Then
                r.Dispose()
            End If
            If (Not (ms) Is Nothing) Then
                ms.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Resets obj and exception, then reports success or failure through the Boolean result instead
    ''' of an exception.
    ''' </summary>
    Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeVorpfaendungBekanntePfaendbareForderung, ByRef exception As Exception) As Boolean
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

    Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeVorpfaendungBekanntePfaendbareForderung) As Boolean
        Return Deserialize(input, obj, Nothing)
    End Function

    ''' <summary>
    ''' A missing flag element in the input leaves the constructor's True in place, as the
    ''' constructor comment describes.
    ''' </summary>
    Public Shared Overloads Function Deserialize(ByVal input As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeVorpfaendungBekanntePfaendbareForderung
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)), nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeVorpfaendungBekanntePfaendbareForderung)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' The caller owns the stream; this overload only reads from it.
    ''' </summary>
    Public Shared Overloads Function Deserialize(ByVal s As Stream) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeVorpfaendungBekanntePfaendbareForderung
        Return CType(SerializerXml.Deserialize(s), nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeVorpfaendungBekanntePfaendbareForderung)
    End Function

    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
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
    ''' Writes the result of Serialize, and creates or replaces the named file only after
    ''' serialization has succeeded.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            Dim xml As String = Serialize
            Dim xmlFile As System.IO.FileInfo
            xmlFile = New System.IO.FileInfo(fileName)
            sw = xmlFile.CreateText
            sw.WriteLine(xml)
            sw.Close()
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose()
            End If
        End Try
    End Sub

    Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeVorpfaendungBekanntePfaendbareForderung, ByRef exception As Exception) As Boolean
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

    Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeVorpfaendungBekanntePfaendbareForderung) As Boolean
        Return LoadFromFile(fileName, obj, Nothing)
    End Function

    ''' <summary>
    ''' FileMode.Open fails on a missing file. The text is fully read and the file closed before
    ''' Deserialize parses it.
    ''' </summary>
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeVorpfaendungBekanntePfaendbareForderung
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim xml As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            Return Deserialize(xml)
        Finally
            If (Not (fs) Is Nothing) Then
                fs.Dispose()
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function
End Class

''' <summary>
''' Holds an optional nested Sachpfaendung object, three Boolean flags that each default to True,
''' and a list of free-text entries.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.xjustiz.de")> _
Public Class nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegePfaendungUndVerwertung

    Private _shouldSerializepfaendbareGegenstaendeImVermoegensverzeichnis As Boolean

    Private _shouldSerializekeineFruchtlosigkeitsbescheinigung As Boolean

    Private _shouldSerializepfaendungVonWertpapieren As Boolean

    Private mdurchfuehrungSachpfaendung As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegePfaendungUndVerwertungDurchfuehrungSachpfaendung

    Private mpfaendungVonWertpapieren As Boolean

    Private mkeineFruchtlosigkeitsbescheinigung As Boolean

    Private mpfaendbareGegenstaendeImVermoegensverzeichnis As Boolean

    Private msonstiges() As String

    ''' <summary>
    ''' All three flags start as True. Because XmlSerializer builds instances through this
    ''' constructor, any flag missing from the input is still True after Deserialize.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.mpfaendungVonWertpapieren = True
        Me.mkeineFruchtlosigkeitsbescheinigung = True
        Me.mpfaendbareGegenstaendeImVermoegensverzeichnis = True
    End Sub

    Public Property durchfuehrungSachpfaendung() As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegePfaendungUndVerwertungDurchfuehrungSachpfaendung
        Get
            Return Me.mdurchfuehrungSachpfaendung
        End Get
        Set
            Me.mdurchfuehrungSachpfaendung = value
        End Set
    End Property

    Public Property pfaendungVonWertpapieren() As Boolean
        Get
            Return Me.mpfaendungVonWertpapieren
        End Get
        Set
            Me.mpfaendungVonWertpapieren = value
            _shouldSerializepfaendungVonWertpapieren = True
        End Set
    End Property

    Public Property keineFruchtlosigkeitsbescheinigung() As Boolean
        Get
            Return Me.mkeineFruchtlosigkeitsbescheinigung
        End Get
        Set
            Me.mkeineFruchtlosigkeitsbescheinigung = value
            _shouldSerializekeineFruchtlosigkeitsbescheinigung = True
        End Set
    End Property

    Public Property pfaendbareGegenstaendeImVermoegensverzeichnis() As Boolean
        Get
            Return Me.mpfaendbareGegenstaendeImVermoegensverzeichnis
        End Get
        Set
            Me.mpfaendbareGegenstaendeImVermoegensverzeichnis = value
            _shouldSerializepfaendbareGegenstaendeImVermoegensverzeichnis = True
        End Set
    End Property

    ''' <summary>
    ''' XmlElementAttribute on an array writes each entry as its own sonstiges element directly
    ''' under the parent, with no wrapping list element. For example, an array of two strings gives
    ''' two sibling sonstiges elements, and Nothing gives none.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("sonstiges")> _
    Public Property sonstiges() As String()
        Get
            Return Me.msonstiges
        End Get
        Set
            Me.msonstiges = value
        End Set
    End Property

    ''' <summary>
    ''' Built on first use and cached for this class. It also covers the nested Sachpfaendung type
    ''' reached through durchfuehrungSachpfaendung.
    ''' </summary>
    Private Overloads Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = (New XmlSerializerFactory()).CreateSerializer(GetType(nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegePfaendungUndVerwertung))
            End If
            Return _serializerXml
        End Get
    End Property
    Private Shared _serializerXml As XmlSerializer

    ''' <summary>
    ''' Like the other Boolean checks, this returns True for every instance, so
    ''' pfaendungVonWertpapieren always appears in the output.
    ''' </summary>
    Public Overridable Function ShouldSerializepfaendungVonWertpapieren() As Boolean
        Return Not Object.Equals(mpfaendungVonWertpapieren, Nothing)
    End Function

    ''' <summary>
    ''' Always True for the same reason: a boxed Boolean is never Nothing, so this flag is written
    ''' even if it was never set.
    ''' </summary>
    Public Overridable Function ShouldSerializekeineFruchtlosigkeitsbescheinigung() As Boolean
        Return Not Object.Equals(mkeineFruchtlosigkeitsbescheinigung, Nothing)
    End Function

    ''' <summary>
    ''' Always True as well, so all three flags of this class reach the XML on every call to
    ''' Serialize.
    ''' </summary>
    Public Overridable Function ShouldSerializepfaendbareGegenstaendeImVermoegensverzeichnis() As Boolean
        Return Not Object.Equals(mpfaendbareGegenstaendeImVermoegensverzeichnis, Nothing)
    End Function

    ''' <summary>
    ''' Only the nested object can be left out this way. sonstiges has no ShouldSerialize function,
    ''' and its output depends on the array's contents alone.
    ''' </summary>
    Public Overridable Function ShouldSerializedurchfuehrungSachpfaendung() As Boolean
        Return Not Object.Equals(mdurchfuehrungSachpfaendung, Nothing)
    End Function

    Public Overridable Function Serialize() As String
        Dim r As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing

        Try
            ms = New MemoryStream()

            Dim xws As XmlWriterSettings = New XmlWriterSettings()
            xws.Indent = True
            xws.IndentChars = "  "
            xws.NewLineOnAttributes = True

            Dim wr As XmlWriter = XmlWriter.Create(ms, xws)

            ' Writes the nested Sachpfaendung object, when present, as a child element, then the
            ' flags and the sonstiges entries.
            SerializerXml.Serialize(wr, Me)

            ms.Seek(0, SeekOrigin.Begin)

            r = New StreamReader(ms)

            Return r.ReadToEnd()

        Finally
            If (Not (r) Is Nothing) Then
                r.Dispose()
            End If
            If (Not (ms) Is Nothing) Then
                ms.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Whatever goes wrong while parsing is caught here, and the method returns False with obj left
    ''' Nothing.
    ''' </summary>
    Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegePfaendungUndVerwertung, ByRef exception As Exception) As Boolean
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

    Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegePfaendungUndVerwertung) As Boolean
        Return Deserialize(input, obj, Nothing)
    End Function

    ''' <summary>
    ''' Repeated sonstiges elements in the input are collected into the sonstiges array. Absent
    ''' flags keep their constructor default of True.
    ''' </summary>
    Public Shared Overloads Function Deserialize(ByVal input As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegePfaendungUndVerwertung
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)), nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegePfaendungUndVerwertung)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Reads from the given stream without closing it or changing its position beforehand.
    ''' </summary>
    Public Shared Overloads Function Deserialize(ByVal s As Stream) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegePfaendungUndVerwertung
        Return CType(SerializerXml.Deserialize(s), nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegePfaendungUndVerwertung)
    End Function

    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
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
    ''' Serializes completely before the file is created, so an error in the nested object leaves an
    ''' existing file intact.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            Dim xml As String = Serialize
            Dim xmlFile As System.IO.FileInfo
            xmlFile = New System.IO.FileInfo(fileName)
            sw = xmlFile.CreateText
            sw.WriteLine(xml)
            sw.Close()
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' A False result means obj is Nothing and exception holds the reason.
    ''' </summary>
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegePfaendungUndVerwertung, ByRef exception As Exception) As Boolean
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

    Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegePfaendungUndVerwertung) As Boolean
        Return LoadFromFile(fileName, obj, Nothing)
    End Function

    ''' <summary>
    ''' Reads the file with read-only access, releases it, and then parses the text through the
    ''' string overload of Deserialize.
    ''' </summary>
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegePfaendungUndVerwertung
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim xml As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            Return Deserialize(xml)
        Finally
            If (Not (fs) Is Nothing) Then
                fs.Dispose()
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function
End Class
