' Maps XML schema types to classes that the XmlSerializer can turn into XML text and back. The
' types are a birth record (free-text place, a state code for the place, a partly known date), a
' subtype of it, a code class derived from Code, and proof data (a date, a description and a
' choice between two forms of authority file reference). Each class keeps its own lazily built
' shared XmlSerializer and offers the same round trip: Serialize writes indented XML into a memory
' buffer and returns it as a string, SaveToFile writes that string to disk, and LoadFromFile reads
' a whole file and hands the text to Deserialize. The XmlSerializer finds the public
' ShouldSerialize methods by name and calls them to decide which optional elements to write. The
' Boolean overloads of Deserialize, LoadFromFile and SaveToFile wrap the throwing versions,
' returning False and handing back the exception instead of raising it.
Option Strict On


''' <summary>
''' Holds the birth data in private fields behind public properties. The XmlInclude attribute lets
''' this class's serializer accept and emit typeGeburtsdatum instances where a typeGeburt is
''' expected, marking them with an xsi:type attribute.
''' </summary>
<System.Serializable(), _
System.Xml.Serialization.XmlInclude(GetType(XMeld.XMeld33.typeGeburtsdatum)), _
System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
System.ComponentModel.DesignerCategoryAttribute("code"), _
System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.Geburt", [Namespace]:="http://www.osci.de/xmeld33")> _
Public Class typeGeburt
    
    ''' <summary>
    ''' Birth place as free text. ShouldSerializegeburtsort leaves the element out when this is
    ''' Nothing or empty.
    ''' </summary>
    Private mgeburtsort As String
    
    ''' <summary>
    ''' State code of the birth place. The element is written only while this is not Nothing.
    ''' </summary>
    Private mgeburtsortStaat As CodeGebiet
    
    ''' <summary>
    ''' Partly known birth date. Like the state code, it is written only when set.
    ''' </summary>
    Private mgeburtsdatum As TeilbekanntesDatumMitUnbekannt
    
    ''' <summary>
    ''' Serializer cache for this class alone, filled on the first read of SerializerXml and reused
    ''' by every later serialize and load call of typeGeburt.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    Public Property geburtsort() As String
        Get
            Return Me.mgeburtsort
        End Get
        Set
            Me.mgeburtsort = Value
        End Set
    End Property
    
    Public Property geburtsortStaat() As CodeGebiet
        Get
            Return Me.mgeburtsortStaat
        End Get
        Set
            Me.mgeburtsortStaat = Value
        End Set
    End Property
    
    Public Property geburtsdatum() As TeilbekanntesDatumMitUnbekannt
        Get
            Return Me.mgeburtsdatum
        End Get
        Set
            Me.mgeburtsdatum = Value
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                ' CreateSerializer builds serialization code for the whole type graph, which is
                ' costly, so the result is built once and kept in the shared field.
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typeGeburt))
            End If
            Return _serializerXml
        End Get
    End Property
    
    Public Overridable Function ShouldSerializegeburtsortStaat() As Boolean
        ' For a reference type, Object.Equals(x, Nothing) is True only when x is Nothing, so this
        ' returns True exactly when a state code has been assigned.
        Return Not (System.[Object].Equals(Me.mgeburtsortStaat, Nothing))
    End Function
    
    Public Overridable Function ShouldSerializegeburtsdatum() As Boolean
        Return Not (System.[Object].Equals(Me.mgeburtsdatum, Nothing))
    End Function
    
    Public Overridable Function ShouldSerializegeburtsort() As Boolean
        ' Goes through the property rather than the field. Example: "" gives IsNullOrEmpty True,
        ' so this returns False and no geburtsort element appears, while any non-empty text, even
        ' a single space, is written.
        Return Not String.IsNullOrEmpty(Me.geburtsort)
    End Function
    
    ''' <summary>
    ''' Serializes this instance with the class's cached serializer into an in-memory buffer and
    ''' reads the buffer back as one string. The Finally block disposes the reader and buffer even
    ''' when serialization throws.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim streamReader As System.IO.StreamReader = Nothing
        Dim memoryStream As System.IO.MemoryStream = Nothing
        Try
            memoryStream = New System.IO.MemoryStream()
            Dim xmlWriterSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
            ' Output layout: nested elements are indented by two spaces and each attribute goes on
            ' its own line, so the returned text spans several lines.
            xmlWriterSettings.Indent = True
            xmlWriterSettings.IndentChars = "  "
            xmlWriterSettings.NewLineOnAttributes = True
            Dim xmlWriter As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(memoryStream, xmlWriterSettings)
            SerializerXml.Serialize(xmlWriter, Me)
            ' After writing, the buffer position sits at the end of the data. Rewinding to 0 is
            ' needed, or ReadToEnd would find nothing and return an empty string.
            memoryStream.Seek(0, System.IO.SeekOrigin.Begin)
            ' The reader decodes the bytes as UTF-8 by default, which matches the XmlWriter's
            ' default output encoding.
            streamReader = New System.IO.StreamReader(memoryStream)
            Return streamReader.ReadToEnd
        Finally
            ' Disposing the reader also closes the memory stream under it. The later Dispose of
            ' the memory stream then has no further effect, since a MemoryStream allows repeated
            ' Dispose calls.
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose()
            End If
            If (Not (memoryStream) Is Nothing) Then
                memoryStream.Dispose()
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Non-throwing parse. Both ByRef outputs are cleared first, so on failure obj is Nothing and
    ''' exception holds the error, and on success exception stays Nothing. Any exception type is
    ''' caught, including malformed XML and a root element the serializer does not expect.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeGeburt, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    ''' <summary>
    ''' Same as the three-argument form, but the exception is dropped, so the caller gets only a
    ''' success flag and obj.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeGeburt) As Boolean
        Dim ex As System.Exception = Nothing
        Return Deserialize(input, obj, ex)
    End Function
    
    ''' <summary>
    ''' Parses the complete string: the StringReader feeds an XmlReader, the cached serializer
    ''' builds the object, and CType narrows the returned Object. Passing Nothing makes the
    ''' StringReader constructor throw ArgumentNullException, which propagates to the caller.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As typeGeburt
        Dim stringReader As System.IO.StringReader = Nothing
        Try
            stringReader = New System.IO.StringReader(input)
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)), typeGeburt)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose()
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Reads from the caller's stream at its current position. This method never disposes the
    ''' stream, so ownership stays with the caller.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As typeGeburt
        Return CType(SerializerXml.Deserialize(s), typeGeburt)
    End Function
    
    ''' <summary>
    ''' Non-throwing save. It returns False and passes back the caught exception, for example a
    ''' missing directory or denied access, instead of raising it.
    ''' </summary>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch e As System.Exception
            exception = e
            Return False
        End Try
    End Function
    
    ''' <summary>
    ''' Serializes before touching the file, so a serialization error leaves an existing file as it
    ''' was. Only then does CreateText create the file, or truncate one that exists, and write UTF-8
    ''' text.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize()
            Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            streamWriter = xmlFile.CreateText
            ' WriteLine appends a line break, so the file holds the Serialize output plus one
            ' trailing newline.
            streamWriter.WriteLine(xmlString)
            ' Close flushes the text to disk on the normal path. The Dispose in Finally still
            ' releases the handle if writing threw first.
            streamWriter.Close()
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' Non-throwing load with the same output contract as the three-argument Deserialize. It covers
    ''' file errors as well as parse errors.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeGeburt, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    ''' <summary>
    ''' Drops the exception and reports only success or failure.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeGeburt) As Boolean
        Dim ex As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, ex)
    End Function
    
    ''' <summary>
    ''' FileMode.Open requires the file to exist and throws FileNotFoundException otherwise. The
    ''' whole file is read into memory and both streams are closed before the text is parsed by the
    ''' string Deserialize.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As typeGeburt
        Dim fileStream As System.IO.FileStream = Nothing
        Dim streamReader As System.IO.StreamReader = Nothing
        Try
            fileStream = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            streamReader = New System.IO.StreamReader(fileStream)
            Dim xmlString As String = streamReader.ReadToEnd
            streamReader.Close()
            fileStream.Close()
            ' Parse errors raised here propagate to the caller after the Finally block has run.
            Return Deserialize(xmlString)
        Finally
            If (Not (fileStream) Is Nothing) Then
                fileStream.Dispose()
            End If
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose()
            End If
        End Try
    End Function
End Class


''' <summary>
''' Adds no data members to Code. It gives the value the XML type name Code.Gebiet and its own
''' serializer rooted at this class, which is the type of typeGeburt.geburtsortStaat.
''' </summary>
<System.Serializable(), _
System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
System.ComponentModel.DesignerCategoryAttribute("code"), _
System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.Gebiet", [Namespace]:="http://www.osci.de/xmeld33")> _
Public Class CodeGebiet
    Inherits Code
    
    ''' <summary>
    ''' Kept separate from the other classes' caches because each serializer is built for one root
    ''' type and accepts only that type's root element.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                ' Built for CodeGebiet, so members inherited from Code are serialized along with
                ' it.
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeGebiet))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Uses the same buffer-and-read-back approach as typeGeburt.Serialize, but through the
    ''' CodeGebiet serializer, so the root element describes a CodeGebiet.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim streamReader As System.IO.StreamReader = Nothing
        Dim memoryStream As System.IO.MemoryStream = Nothing
        Try
            memoryStream = New System.IO.MemoryStream()
            Dim xmlWriterSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
            xmlWriterSettings.Indent = True
            xmlWriterSettings.IndentChars = "  "
            xmlWriterSettings.NewLineOnAttributes = True
            Dim xmlWriter As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(memoryStream, xmlWriterSettings)
            SerializerXml.Serialize(xmlWriter, Me)
            ' Rewind so ReadToEnd starts at the first written byte rather than at the end.
            memoryStream.Seek(0, System.IO.SeekOrigin.Begin)
            streamReader = New System.IO.StreamReader(memoryStream)
            Return streamReader.ReadToEnd
        Finally
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose()
            End If
            If (Not (memoryStream) Is Nothing) Then
                memoryStream.Dispose()
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' On failure obj is Nothing and exception carries the cause; on success exception is Nothing.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGebiet, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGebiet) As Boolean
        Dim ex As System.Exception = Nothing
        Return Deserialize(input, obj, ex)
    End Function
    
    ''' <summary>
    ''' The cast matches the serializer's root type; input that is Nothing or malformed throws
    ''' instead of returning Nothing.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As CodeGebiet
        Dim stringReader As System.IO.StringReader = Nothing
        Try
            stringReader = New System.IO.StringReader(input)
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)), CodeGebiet)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose()
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' The caller's stream is left open and positioned wherever the serializer stopped reading.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As CodeGebiet
        Return CType(SerializerXml.Deserialize(s), CodeGebiet)
    End Function
    
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch e As System.Exception
            exception = e
            Return False
        End Try
    End Function
    
    ''' <summary>
    ''' Overwrites an existing file of the same name with the indented XML plus a trailing newline.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize()
            Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            streamWriter = xmlFile.CreateText
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGebiet, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGebiet) As Boolean
        Dim ex As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, ex)
    End Function
    
    ''' <summary>
    ''' Reads the entire file before parsing, so the file is closed before any parse error is
    ''' raised.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As CodeGebiet
        Dim fileStream As System.IO.FileStream = Nothing
        Dim streamReader As System.IO.StreamReader = Nothing
        Try
            fileStream = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            streamReader = New System.IO.StreamReader(fileStream)
            Dim xmlString As String = streamReader.ReadToEnd
            streamReader.Close()
            fileStream.Close()
            Return Deserialize(xmlString)
        Finally
            If (Not (fileStream) Is Nothing) Then
                fileStream.Dispose()
            End If
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose()
            End If
        End Try
    End Function
End Class


''' <summary>
''' Adds no members to typeGeburt and is written with the XML type name type.Geburtsdatum. Through
''' the XmlInclude on typeGeburt, an instance can also stand where a typeGeburt is expected.
''' </summary>
<System.Serializable(), _
System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
System.ComponentModel.DesignerCategoryAttribute("code"), _
System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.Geburtsdatum", [Namespace]:="http://www.osci.de/xmeld33")> _
Public Class typeGeburtsdatum
    Inherits typeGeburt
    
    ''' <summary>
    ''' Own cache, because a serializer built for typeGeburt would write a different root element.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                ' Built for the derived type, so it writes the three inherited birth elements
                ' under a root for typeGeburtsdatum.
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typeGeburtsdatum))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Declared without Overrides, so this version hides typeGeburt.Serialize. It runs only when
    ''' the call is made through a typeGeburtsdatum reference; a call through a typeGeburt reference
    ''' runs the base version and that class's serializer.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim streamReader As System.IO.StreamReader = Nothing
        Dim memoryStream As System.IO.MemoryStream = Nothing
        Try
            memoryStream = New System.IO.MemoryStream()
            Dim xmlWriterSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
            xmlWriterSettings.Indent = True
            xmlWriterSettings.IndentChars = "  "
            xmlWriterSettings.NewLineOnAttributes = True
            Dim xmlWriter As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(memoryStream, xmlWriterSettings)
            SerializerXml.Serialize(xmlWriter, Me)
            ' Rewind so the text just written can be read back.
            memoryStream.Seek(0, System.IO.SeekOrigin.Begin)
            streamReader = New System.IO.StreamReader(memoryStream)
            Return streamReader.ReadToEnd
        Finally
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose()
            End If
            If (Not (memoryStream) Is Nothing) Then
                memoryStream.Dispose()
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Clears both outputs first, so a caller never sees a stale object after a failed parse.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeGeburtsdatum, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeGeburtsdatum) As Boolean
        Dim ex As System.Exception = Nothing
        Return Deserialize(input, obj, ex)
    End Function
    
    ''' <summary>
    ''' Uses the typeGeburtsdatum serializer, which expects a root element for this type. XML saved
    ''' by typeGeburt.SaveToFile has a different root and would fail here.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As typeGeburtsdatum
        Dim stringReader As System.IO.StringReader = Nothing
        Try
            stringReader = New System.IO.StringReader(input)
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)), typeGeburtsdatum)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose()
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' The stream stays open and remains the caller's to dispose.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As typeGeburtsdatum
        Return CType(SerializerXml.Deserialize(s), typeGeburtsdatum)
    End Function
    
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch e As System.Exception
            exception = e
            Return False
        End Try
    End Function
    
    ''' <summary>
    ''' Serialize is resolved inside this class, so the file holds the typeGeburtsdatum form of the
    ''' object.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize()
            Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            streamWriter = xmlFile.CreateText
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeGeburtsdatum, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeGeburtsdatum) As Boolean
        Dim ex As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, ex)
    End Function
    
    ''' <summary>
    ''' Missing file, access errors and parse errors all propagate as exceptions from this overload.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As typeGeburtsdatum
        Dim fileStream As System.IO.FileStream = Nothing
        Dim streamReader As System.IO.StreamReader = Nothing
        Try
            fileStream = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            streamReader = New System.IO.StreamReader(fileStream)
            Dim xmlString As String = streamReader.ReadToEnd
            streamReader.Close()
            fileStream.Close()
            Return Deserialize(xmlString)
        Finally
            If (Not (fileStream) Is Nothing) Then
                fileStream.Dispose()
            End If
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose()
            End If
        End Try
    End Function
End Class


''' <summary>
''' Holds proof data: a date, a document description and a reference to an authority or file number.
''' The date is a value type, so a separate flag records whether it was given and decides whether
''' its element is written.
''' </summary>
<System.Serializable(), _
System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
System.ComponentModel.DesignerCategoryAttribute("code"), _
System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.Nachweisdaten", [Namespace]:="http://www.osci.de/xmeld33")> _
Public Class typeNachweisdaten
    
    ''' <summary>
    ''' Becomes True on any assignment to datum. Because DateTime cannot be Nothing, this flag is
    ''' the only way the class records that no date was supplied.
    ''' </summary>
    Private _shouldSerializedatum As Boolean
    
    ''' <summary>
    ''' Holds DateTime.MinValue until assigned; that value alone says nothing about whether a date
    ''' was supplied.
    ''' </summary>
    Private mdatum As DateTime
    
    Private mdokumentbeschreibung As String
    
    ''' <summary>
    ''' The choice wrapper for the two forms of reference. Written only when not Nothing.
    ''' </summary>
    Private mbehoerdeoderaktenzeichen As typeNachweisdatenBehoerdeoderaktenzeichen
    
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    ''' <summary>
    ''' DataType "date" makes the serializer write only the calendar date (year-month-day) and drop
    ''' the time of day.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")> _
    Public Property datum() As DateTime
        Get
            Return Me.mdatum
        End Get
        Set
            Me.mdatum = Value
            ' Any assignment, even of DateTime.MinValue, marks the date as present. Nothing shown
            ' resets the flag, so once datum is assigned it stays in the output for the life of
            ' the instance.
            _shouldSerializedatum = True
        End Set
    End Property
    
    Public Property dokumentbeschreibung() As String
        Get
            Return Me.mdokumentbeschreibung
        End Get
        Set
            Me.mdokumentbeschreibung = Value
        End Set
    End Property
    
    Public Property behoerdeoderaktenzeichen() As typeNachweisdatenBehoerdeoderaktenzeichen
        Get
            Return Me.mbehoerdeoderaktenzeichen
        End Get
        Set
            Me.mbehoerdeoderaktenzeichen = Value
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typeNachweisdaten))
            End If
            Return _serializerXml
        End Get
    End Property
    
    Public Overridable Function ShouldSerializedatum() As Boolean
        ' Example: on a fresh instance this returns False, so no datum element is written even
        ' though mdatum holds DateTime.MinValue. When the serializer reads a datum element it
        ' assigns through the setter, so a parsed object gets True and the date survives a round
        ' trip.
        Return _shouldSerializedatum
    End Function
    
    Public Overridable Function ShouldSerializebehoerdeoderaktenzeichen() As Boolean
        ' True exactly when a reference object has been assigned.
        Return Not (System.[Object].Equals(Me.mbehoerdeoderaktenzeichen, Nothing))
    End Function
    
    Public Overridable Function ShouldSerializedokumentbeschreibung() As Boolean
        ' Empty or Nothing text leaves the dokumentbeschreibung element out.
        Return Not String.IsNullOrEmpty(Me.dokumentbeschreibung)
    End Function
    
    ''' <summary>
    ''' Same serialize path as the other classes. Whether datum, dokumentbeschreibung and
    ''' behoerdeoderaktenzeichen appear is settled by the three ShouldSerialize methods above.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim streamReader As System.IO.StreamReader = Nothing
        Dim memoryStream As System.IO.MemoryStream = Nothing
        Try
            memoryStream = New System.IO.MemoryStream()
            Dim xmlWriterSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
            xmlWriterSettings.Indent = True
            xmlWriterSettings.IndentChars = "  "
            xmlWriterSettings.NewLineOnAttributes = True
            Dim xmlWriter As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(memoryStream, xmlWriterSettings)
            SerializerXml.Serialize(xmlWriter, Me)
            ' Rewind before reading, or the returned string would be empty.
            memoryStream.Seek(0, System.IO.SeekOrigin.Begin)
            streamReader = New System.IO.StreamReader(memoryStream)
            Return streamReader.ReadToEnd
        Finally
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose()
            End If
            If (Not (memoryStream) Is Nothing) Then
                memoryStream.Dispose()
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Returns False with the exception instead of throwing; obj is Nothing in that case.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeNachweisdaten, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeNachweisdaten) As Boolean
        Dim ex As System.Exception = Nothing
        Return Deserialize(input, obj, ex)
    End Function
    
    ''' <summary>
    ''' Elements absent from the input leave their properties at their defaults: datum stays
    ''' DateTime.MinValue with the flag False.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As typeNachweisdaten
        Dim stringReader As System.IO.StringReader = Nothing
        Try
            stringReader = New System.IO.StringReader(input)
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)), typeNachweisdaten)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose()
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Parses from the caller's stream without disposing it.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As typeNachweisdaten
        Return CType(SerializerXml.Deserialize(s), typeNachweisdaten)
    End Function
    
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch e As System.Exception
            exception = e
            Return False
        End Try
    End Function
    
    ''' <summary>
    ''' Serialization runs before the file is opened, so a failure there does not truncate an
    ''' existing file.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize()
            Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            streamWriter = xmlFile.CreateText
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeNachweisdaten, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeNachweisdaten) As Boolean
        Dim ex As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, ex)
    End Function
    
    ''' <summary>
    ''' Reads the complete file and closes it, then parses the text with the string overload.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As typeNachweisdaten
        Dim fileStream As System.IO.FileStream = Nothing
        Dim streamReader As System.IO.StreamReader = Nothing
        Try
            fileStream = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            streamReader = New System.IO.StreamReader(fileStream)
            Dim xmlString As String = streamReader.ReadToEnd
            streamReader.Close()
            fileStream.Close()
            Return Deserialize(xmlString)
        Finally
            If (Not (fileStream) Is Nothing) Then
                fileStream.Dispose()
            End If
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose()
            End If
        End Try
    End Function
End Class


''' <summary>
''' Anonymous type, so it has no named XML type and appears only inline inside typeNachweisdaten. It
''' wraps a choice: exactly one of two alternative elements carried in Item.
''' </summary>
<System.Serializable(), _
System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
System.ComponentModel.DesignerCategoryAttribute("code"), _
System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.osci.de/xmeld33")> _
Public Class typeNachweisdatenBehoerdeoderaktenzeichen
    
    ''' <summary>
    ''' Set to True each time Item is assigned.
    ''' </summary>
    Private _shouldSerializeItem As Boolean
    
    ''' <summary>
    ''' Holds one instance of one of the two types mapped by the attributes on Item, or Nothing.
    ''' </summary>
    Private mitem As Object
    
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    ''' <summary>
    ''' Choice mapping: on output, the runtime type of Item picks the element name; on input, the
    ''' element name picks the class to create. Example: a ...Behoerdeaktenzeichenkonkateniert
    ''' instance is written as a behoerdeaktenzeichen.konkateniert element.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("behoerdeaktenzeichen.getrennt", GetType(typeNachweisdatenBehoerdeoderaktenzeichenBehoerdeaktenzeichengetrennt)), _
     System.Xml.Serialization.XmlElementAttribute("behoerdeaktenzeichen.konkateniert", GetType(typeNachweisdatenBehoerdeoderaktenzeichenBehoerdeaktenzeichenkonkateniert))> _
    Public Property Item() As Object
        Get
            Return Me.mitem
        End Get
        Set
            Me.mitem = Value
            _shouldSerializeItem = True
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typeNachweisdatenBehoerdeoderaktenzeichen))
            End If
            Return _serializerXml
        End Get
    End Property
    
    Public Overridable Function ShouldSerializeItem() As Boolean
        ' Decides purely on the field: a non-Nothing Item yields one choice element, and Nothing
        ' writes no child element at all.
        Return Not (System.[Object].Equals(Me.mitem, Nothing))
    End Function
    
    ''' <summary>
    ''' Writes the wrapper on its own, with the chosen reference form as its single child when Item
    ''' is set.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim streamReader As System.IO.StreamReader = Nothing
        Dim memoryStream As System.IO.MemoryStream = Nothing
        Try
            memoryStream = New System.IO.MemoryStream()
            Dim xmlWriterSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
            xmlWriterSettings.Indent = True
            xmlWriterSettings.IndentChars = "  "
            xmlWriterSettings.NewLineOnAttributes = True
            Dim xmlWriter As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(memoryStream, xmlWriterSettings)
            SerializerXml.Serialize(xmlWriter, Me)
            ' Rewind to the start so ReadToEnd returns the whole document.
            memoryStream.Seek(0, System.IO.SeekOrigin.Begin)
            streamReader = New System.IO.StreamReader(memoryStream)
            Return streamReader.ReadToEnd
        Finally
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose()
            End If
            If (Not (memoryStream) Is Nothing) Then
                memoryStream.Dispose()
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Non-throwing wrapper with the same contract as the other classes: False, obj Nothing and the
    ''' exception returned on any failure.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeNachweisdatenBehoerdeoderaktenzeichen, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeNachweisdatenBehoerdeoderaktenzeichen) As Boolean
        Dim ex As System.Exception = Nothing
        Return Deserialize(input, obj, ex)
    End Function
    
    ''' <summary>
    ''' The element name inside the input decides which of the two mapped types ends up in Item.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As typeNachweisdatenBehoerdeoderaktenzeichen
        Dim stringReader As System.IO.StringReader = Nothing
        Try
            stringReader = New System.IO.StringReader(input)
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)), typeNachweisdatenBehoerdeoderaktenzeichen)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose()
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' The caller keeps ownership of the stream and must close it.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As typeNachweisdatenBehoerdeoderaktenzeichen
        Return CType(SerializerXml.Deserialize(s), typeNachweisdatenBehoerdeoderaktenzeichen)
    End Function
    
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch e As System.Exception
            exception = e
            Return False
        End Try
    End Function
    
    ''' <summary>
    ''' Creates or truncates the file and writes the serialized wrapper followed by a newline.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize()
            Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            streamWriter = xmlFile.CreateText
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeNachweisdatenBehoerdeoderaktenzeichen, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeNachweisdatenBehoerdeoderaktenzeichen) As Boolean
        Dim ex As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, ex)
    End Function
    
    ''' <summary>
    ''' Requires an existing file. Its full text is read, the streams are closed, and then the text
    ''' is parsed by the string overload.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As typeNachweisdatenBehoerdeoderaktenzeichen
        Dim fileStream As System.IO.FileStream = Nothing
        Dim streamReader As System.IO.StreamReader = Nothing
        Try
            fileStream = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            streamReader = New System.IO.StreamReader(fileStream)
            Dim xmlString As String = streamReader.ReadToEnd
            streamReader.Close()
            fileStream.Close()
            Return Deserialize(xmlString)
        Finally
            If (Not (fileStream) Is Nothing) Then
                fileStream.Dispose()
            End If
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose()
            End If
        End Try
    End Function
End Class
