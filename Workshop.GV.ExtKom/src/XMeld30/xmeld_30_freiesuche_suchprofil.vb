' Models a free-search profile as four XML-serializable classes: the profile holds selection data,
' the selection data holds name, residence, birth, death, sex, nationality and permit fields, and
' the name part wraps a nested name with surname, given names and a religious or stage name. Each
' class carries the same set of helpers built around its own lazily cached XmlSerializer:
' Serialize turns the instance into a string, Deserialize reads one back from a string or stream,
' and SaveToFile and LoadFromFile route those strings through a file. The Boolean overloads wrap
' the throwing ones and report failure through a ByRef exception, and overloads without an
' encoding use UTF-8.
Option Explicit On
Option Strict On

Imports System.Xml
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Text


Namespace XMeld30


''' <remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.FreieSuche.Suchprofil", [Namespace]:="http://www.osci.de/xmeld30")>  _
Public Class typeFreieSucheSuchprofil
    
    ''' <summary>
    ''' Holds the whole selection block of the profile; it is the class's only data member, so
    ''' everything serialized beyond the root element comes from this object.
    ''' </summary>
    Private mauswahldaten As typeFreieSucheAuswahldaten
    
    ''' <summary>
    ''' XmlSerializer builds instances through this parameterless constructor when reading, so the
    ''' empty selection object created here stays in place if the XML has no matching element.
    ''' </summary>
    Public Sub New()
        MyBase.New
        Me.mauswahldaten = New typeFreieSucheAuswahldaten
    End Sub
    
    ''' <remarks/>
    Public Property auswahldaten() As typeFreieSucheAuswahldaten
        Get
            Return Me.mauswahldaten
        End Get
        Set
            ' Assigning Nothing is accepted; XmlSerializer then leaves the element out when
            ' writing, and code that reads auswahldaten afterwards has to expect Nothing.
            Me.mauswahldaten = value
        End Set
    End Property
    
    ''' <summary>
    ''' One serializer per class, shared by every instance and by the static Deserialize and
    ''' LoadFromFile overloads.
    ''' </summary>
    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
    
    ' Serializer
    Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
        Get
            ' Built on the first call that needs it and reused after that, so the cost of creating
            ' the serializer for this type is paid once per class.
            If (typeFreieSucheSuchprofil.sSerializer Is Nothing) Then
                typeFreieSucheSuchprofil.sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typeFreieSucheSuchprofil))
            End If
            Return typeFreieSucheSuchprofil.sSerializer
        End Get
    End Property
    
    ' Serialize to String
    Public Overridable Function Serialize(ByVal encoding As System.Text.Encoding) As String
        ' Declared before the Try so the Finally block can dispose whichever of the two objects
        ' was actually created before any failure.
        Dim streamReader As System.IO.StreamReader = Nothing
        Dim memoryStream As System.IO.MemoryStream = Nothing
        Try 
            memoryStream = New System.IO.MemoryStream
            Dim xmlWriterSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings
            ' The chosen encoding sets both the bytes written to the memory stream and the
            ' encoding named in the XML declaration.
            xmlWriterSettings.Encoding = encoding
            Dim xmlWriter As XmlWriter = System.Xml.XmlWriter.Create(memoryStream, xmlWriterSettings)
            typeFreieSucheSuchprofil.Serializer.Serialize(xmlWriter, Me)
            ' The writer leaves the stream positioned at its end; without rewinding, ReadToEnd
            ' would find nothing and return an empty string.
            memoryStream.Seek(0, System.IO.SeekOrigin.Begin)
            ' Decoding with the same encoding that produced the bytes turns them back into the
            ' original characters.
            streamReader = New System.IO.StreamReader(memoryStream,encoding)
            ' The string is read before the Finally block runs, so disposing the reader and stream
            ' afterwards does not affect the returned value.
            Return streamReader.ReadToEnd
        Finally
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose
            End If
            If (Not (memoryStream) Is Nothing) Then
                memoryStream.Dispose
            End If
        End Try
    End Function
    
    ' Serialize to String using UTF8 encoding
    Public Overridable Function Serialize() As String
        ' Convenience overload that always uses UTF-8, matching the default of the file overloads.
        Return Serialize(System.Text.Encoding.UTF8)
    End Function
    
    ' Deseriaize workflow
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeFreieSucheSuchprofil, ByRef exception As Exception) As Boolean
        ' Both ByRef results are cleared first, so a caller that gets False sees obj as Nothing
        ' and the exception as the cause, and a caller that gets True sees the exception as
        ' Nothing.
        exception = Nothing
        obj = Nothing
        Try 
            ' Delegates to the throwing string overload; any failure from there, including a
            ' malformed document, ends up in the Catch.
            obj = typeFreieSucheSuchprofil.Deserialize(input)
            Return True
        Catch ex As Exception
            ' Every exception type is caught and handed back instead of rethrown, so this overload
            ' never throws for bad input.
            exception = ex
            Return False
        End Try
    End Function
    
    ''' <summary>
    ''' Same as the three-argument overload but discards the exception, leaving only the Boolean and
    ''' obj to tell success from failure.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeFreieSucheSuchprofil) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input,obj,exception)
    End Function
    
    ''' <summary>
    ''' Throwing variant that the others build on: a Nothing input makes the StringReader throw
    ''' ArgumentNullException, and XML the serializer cannot map makes XmlSerializer throw
    ''' InvalidOperationException.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As typeFreieSucheSuchprofil
        Dim stringReader As System.IO.StringReader = Nothing
        Try 
            stringReader = New System.IO.StringReader(input)
            ' XmlSerializer.Deserialize returns Object, so the result is cast to this class; with
            ' Option Strict On the conversion has to be written out.
            Return CType(Serializer.Deserialize(XmlReader.Create(stringReader)),typeFreieSucheSuchprofil)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Reads from the stream's current position and leaves the stream open; the caller keeps
    ''' ownership and must dispose it.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As typeFreieSucheSuchprofil
        Return CType(Serializer.Deserialize(s),typeFreieSucheSuchprofil)
    End Function
    
    ' Serializes current _type object into an XML document
    Public Overridable Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As Exception) As Boolean
        ' Cleared up front so a successful save reports Nothing even if the caller passed in an
        ' exception object from an earlier call.
        exception = Nothing
        Try 
            ' The throwing overload does the work; any failure from serialization or file access
            ' is caught below and returned through the ByRef parameter.
            SaveToFile(fileName, encoding)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function
    
    ''' <summary>
    ''' UTF-8 shortcut for the Boolean variant; it returns whatever the encoding overload returns.
    ''' </summary>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
    End Function
    
    ''' <summary>
    ''' Throwing UTF-8 variant; errors reach the caller as exceptions.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        SaveToFile(fileName, System.Text.Encoding.UTF8)
    End Sub
    
    Public Overridable Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try 
            ' Serialization happens before the file is opened, so if it throws, an existing file
            ' at that path is left unchanged.
            Dim xmlString As String = Serialize(encoding)
            ' The append argument is false, so an existing file is overwritten and a missing one
            ' is created; writing with the same encoding keeps the bytes consistent with the
            ' encoding named in the XML declaration.
            streamWriter = New System.IO.StreamWriter(fileName, false, encoding)
            ' WriteLine puts a line break after the XML text, so the file ends with a newline that
            ' the string from Serialize does not have.
            streamWriter.WriteLine(xmlString)
            ' Closing here flushes the buffered text to disk; the Dispose in the Finally block
            ' then does nothing on the success path and only releases the file when an exception
            ' skips this line.
            streamWriter.Close
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    ' Deserializes workflow
    Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As typeFreieSucheSuchprofil, ByRef exception As Exception) As Boolean
        ' Outputs are reset before the attempt, so on False obj is always Nothing and the
        ' exception holds the cause.
        exception = Nothing
        obj = Nothing
        Try 
            ' Delegates to the throwing encoding overload; a missing file, a read error or
            ' unmappable XML all land in the Catch.
            obj = LoadFromFile(fileName, encoding)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function
    
    ''' <summary>
    ''' UTF-8 shortcut for the Boolean loader.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeFreieSucheSuchprofil, ByRef exception As Exception) As Boolean
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
    End Function
    
    ''' <summary>
    ''' Drops the exception, so a False result gives no indication of why loading failed.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeFreieSucheSuchprofil) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Throwing UTF-8 loader; failures reach the caller as exceptions.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As typeFreieSucheSuchprofil
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As typeFreieSucheSuchprofil
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try 
            ' FileMode.Open requires the file to exist, so a missing path throws
            ' FileNotFoundException instead of creating an empty file.
            file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(file,encoding)
            ' The whole file is read into memory as text, decoded with the given encoding, before
            ' any XML parsing happens.
            Dim xmlString As String = sr.ReadToEnd
            ' Both streams are closed before parsing, so the file handle is already released while
            ' the text is deserialized; the Dispose calls in Finally matter only when an earlier
            ' step throws.
            sr.Close
            file.Close
            ' Parsing goes through the string Deserialize overload, so the same exceptions apply
            ' as for in-memory input.
            Return typeFreieSucheSuchprofil.Deserialize(xmlString)
        Finally
            If (Not (file) Is Nothing) Then
                file.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
    
End Class

''' <remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.FreieSuche.Auswahldaten", [Namespace]:="http://www.osci.de/xmeld30")>  _
Public Class typeFreieSucheAuswahldaten
    
    ''' <summary>
    ''' Name criteria for the search, themselves a nested object with a phonetic flag.
    ''' </summary>
    Private mname As typeFreieSucheAuswahldatenName
    
    ''' <summary>
    ''' The only member the constructor leaves unset, so it stays Nothing and is omitted from
    ''' serialized XML until a value is assigned.
    ''' </summary>
    Private mdoktorgrad As String
    
    Private mwohnung As typeFreieSucheAuswahldatenWohnung
    
    Private mgeburtsdaten As typeFreieSucheAuswahldatenGeburt
    
    Private mgeschlecht As CodeGeschlecht
    
    Private mstaatsangehoerigkeit As CodeStaatsangehoerigkeit
    
    Private mfamilienstand As typeFamilienstandNurBegruendungOhnePflichtangaben
    
    Private msterbedaten As typeFreieSucheAuswahldatenTod
    
    Private moptionsdeutscher As typeOptionsdeutscher
    
    ''' <summary>
    ''' This and the two Boolean fields after it are value types and cannot be Nothing; the
    ''' constructor starts all three at True.
    ''' </summary>
    Private mwaffenrechtlicheErlaubnis As Boolean
    
    Private mwaffenbesitzverbot As Boolean
    
    Private msprengstoffrechtlicheErlaubnis As Boolean
    
    ''' <summary>
    ''' Every reference member is created here, so a new instance serializes as a full tree of
    ''' nested elements instead of omitting them; because XmlSerializer also uses this constructor,
    ''' elements missing from an incoming document keep these default objects.
    ''' </summary>
    Public Sub New()
        MyBase.New
        Me.moptionsdeutscher = New typeOptionsdeutscher
        Me.msterbedaten = New typeFreieSucheAuswahldatenTod
        Me.mfamilienstand = New typeFamilienstandNurBegruendungOhnePflichtangaben
        Me.mstaatsangehoerigkeit = New CodeStaatsangehoerigkeit
        Me.mgeschlecht = New CodeGeschlecht
        Me.mgeburtsdaten = New typeFreieSucheAuswahldatenGeburt
        Me.mwohnung = New typeFreieSucheAuswahldatenWohnung
        Me.mname = New typeFreieSucheAuswahldatenName
        ' All three permit flags start as True, and deserialization overwrites them only when the
        ' XML contains the matching element; a flag absent from the input therefore reads back as
        ' True.
        Me.mwaffenrechtlicheErlaubnis = true
        Me.mwaffenbesitzverbot = true
        Me.msprengstoffrechtlicheErlaubnis = true
    End Sub
    
    ''' <remarks/>
    Public Property name() As typeFreieSucheAuswahldatenName
        Get
            Return Me.mname
        End Get
        Set
            ' Setting Nothing removes the name element from the next serialization.
            Me.mname = value
        End Set
    End Property
    
    ''' <remarks/>
    Public Property doktorgrad() As String
        Get
            Return Me.mdoktorgrad
        End Get
        Set
            ' No validation is applied; any string, including an empty one, is written as the
            ' element text.
            Me.mdoktorgrad = value
        End Set
    End Property
    
    ''' <remarks/>
    Public Property wohnung() As typeFreieSucheAuswahldatenWohnung
        Get
            Return Me.mwohnung
        End Get
        Set
            Me.mwohnung = value
        End Set
    End Property
    
    ''' <remarks/>
    Public Property geburtsdaten() As typeFreieSucheAuswahldatenGeburt
        Get
            Return Me.mgeburtsdaten
        End Get
        Set
            Me.mgeburtsdaten = value
        End Set
    End Property
    
    ''' <remarks/>
    Public Property geschlecht() As CodeGeschlecht
        Get
            Return Me.mgeschlecht
        End Get
        Set
            Me.mgeschlecht = value
        End Set
    End Property
    
    ''' <remarks/>
    Public Property staatsangehoerigkeit() As CodeStaatsangehoerigkeit
        Get
            Return Me.mstaatsangehoerigkeit
        End Get
        Set
            ' Assignments replace the default instance from the constructor; the old object is
            ' simply dropped.
            Me.mstaatsangehoerigkeit = value
        End Set
    End Property
    
    ''' <remarks/>
    Public Property familienstand() As typeFamilienstandNurBegruendungOhnePflichtangaben
        Get
            Return Me.mfamilienstand
        End Get
        Set
            Me.mfamilienstand = value
        End Set
    End Property
    
    ''' <remarks/>
    Public Property sterbedaten() As typeFreieSucheAuswahldatenTod
        Get
            Return Me.msterbedaten
        End Get
        Set
            Me.msterbedaten = value
        End Set
    End Property
    
    ''' <remarks/>
    Public Property optionsdeutscher() As typeOptionsdeutscher
        Get
            Return Me.moptionsdeutscher
        End Get
        Set
            ' Like every other reference property here, this accepts Nothing, which makes the
            ' serializer omit the element.
            Me.moptionsdeutscher = value
        End Set
    End Property
    
    ''' <remarks/>
    Public Property waffenrechtlicheErlaubnis() As Boolean
        Get
            Return Me.mwaffenrechtlicheErlaubnis
        End Get
        Set
            ' Plain field assignment; these flags take part in the XML in the same way as the
            ' object-valued members.
            Me.mwaffenrechtlicheErlaubnis = value
        End Set
    End Property
    
    ''' <remarks/>
    Public Property waffenbesitzverbot() As Boolean
        Get
            Return Me.mwaffenbesitzverbot
        End Get
        Set
            Me.mwaffenbesitzverbot = value
        End Set
    End Property
    
    ''' <remarks/>
    Public Property sprengstoffrechtlicheErlaubnis() As Boolean
        Get
            Return Me.msprengstoffrechtlicheErlaubnis
        End Get
        Set
            Me.msprengstoffrechtlicheErlaubnis = value
        End Set
    End Property
    
    ''' <summary>
    ''' Separate cache from the profile class: each class builds and keeps a serializer for its own
    ''' type only.
    ''' </summary>
    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
    
    ' Serializer
    Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
        Get
            ' Lazy creation on first use, as in the profile class, reused for every later call on
            ' this type.
            If (typeFreieSucheAuswahldaten.sSerializer Is Nothing) Then
                typeFreieSucheAuswahldaten.sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typeFreieSucheAuswahldaten))
            End If
            Return typeFreieSucheAuswahldaten.sSerializer
        End Get
    End Property
    
    ' Serialize to String
    Public Overridable Function Serialize(ByVal encoding As System.Text.Encoding) As String
        ' Both disposables start as Nothing so the Finally block can tell which were created.
        Dim streamReader As System.IO.StreamReader = Nothing
        Dim memoryStream As System.IO.MemoryStream = Nothing
        Try 
            memoryStream = New System.IO.MemoryStream
            Dim xmlWriterSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings
            ' Bytes and XML declaration both follow this encoding.
            xmlWriterSettings.Encoding = encoding
            Dim xmlWriter As XmlWriter = System.Xml.XmlWriter.Create(memoryStream, xmlWriterSettings)
            typeFreieSucheAuswahldaten.Serializer.Serialize(xmlWriter, Me)
            ' Rewinding is required before reading back what the serializer wrote, otherwise the
            ' result is empty.
            memoryStream.Seek(0, System.IO.SeekOrigin.Begin)
            streamReader = New System.IO.StreamReader(memoryStream,encoding)
            ' Computed before the Finally disposal runs.
            Return streamReader.ReadToEnd
        Finally
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose
            End If
            If (Not (memoryStream) Is Nothing) Then
                memoryStream.Dispose
            End If
        End Try
    End Function
    
    ' Serialize to String using UTF8 encoding
    Public Overridable Function Serialize() As String
        ' Fixed to UTF-8.
        Return Serialize(System.Text.Encoding.UTF8)
    End Function
    
    ' Deseriaize workflow
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeFreieSucheAuswahldaten, ByRef exception As Exception) As Boolean
        ' Outputs cleared so a False result always pairs with obj as Nothing.
        exception = Nothing
        obj = Nothing
        Try 
            obj = typeFreieSucheAuswahldaten.Deserialize(input)
            Return True
        Catch ex As Exception
            ' Catches every exception and returns it instead of rethrowing.
            exception = ex
            Return False
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeFreieSucheAuswahldaten) As Boolean
        Dim exception As Exception = Nothing
        ' Exception discarded; only the Boolean signals failure.
        Return Deserialize(input,obj,exception)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As typeFreieSucheAuswahldaten
        Dim stringReader As System.IO.StringReader = Nothing
        Try 
            stringReader = New System.IO.StringReader(input)
            ' Throws for Nothing or unmappable input; the cast is needed because the serializer
            ' returns Object.
            Return CType(Serializer.Deserialize(XmlReader.Create(stringReader)),typeFreieSucheAuswahldaten)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As typeFreieSucheAuswahldaten
        ' Caller keeps ownership of the stream; reading starts at its current position.
        Return CType(Serializer.Deserialize(s),typeFreieSucheAuswahldaten)
    End Function
    
    ' Serializes current _type object into an XML document
    Public Overridable Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try 
            ' Failures from serialization or writing are caught and returned as False.
            SaveToFile(fileName, encoding)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function
    
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
    End Function
    
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        ' Throwing UTF-8 save.
        SaveToFile(fileName, System.Text.Encoding.UTF8)
    End Sub
    
    Public Overridable Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try 
            ' Serialized first, so a failure here leaves any existing file untouched.
            Dim xmlString As String = Serialize(encoding)
            ' Overwrites any existing file at the path.
            streamWriter = New System.IO.StreamWriter(fileName, false, encoding)
            streamWriter.WriteLine(xmlString)
            ' Flushes the text to the file; the later Dispose has no further effect when this line
            ' has run.
            streamWriter.Close
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    ' Deserializes workflow
    Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As typeFreieSucheAuswahldaten, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            ' Any load failure becomes False with the exception in the ByRef parameter.
            obj = LoadFromFile(fileName, encoding)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeFreieSucheAuswahldaten, ByRef exception As Exception) As Boolean
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeFreieSucheAuswahldaten) As Boolean
        Dim exception As Exception = Nothing
        ' Reason for failure is discarded.
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As typeFreieSucheAuswahldaten
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As typeFreieSucheAuswahldaten
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try 
            ' The file must already exist; Open does not create it.
            file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(file,encoding)
            Dim xmlString As String = sr.ReadToEnd
            ' Handles are released before parsing starts.
            sr.Close
            file.Close
            ' Parsing reuses the string overload and its exceptions.
            Return typeFreieSucheAuswahldaten.Deserialize(xmlString)
        Finally
            If (Not (file) Is Nothing) Then
                file.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
    
End Class

''' <remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.FreieSuche.Auswahldaten.Name", [Namespace]:="http://www.osci.de/xmeld30")>  _
Public Class typeFreieSucheAuswahldatenName
    
    ''' <summary>
    ''' Nested name data; the constructor fills it so it is never Nothing on a fresh or deserialized
    ''' instance unless the caller assigns Nothing.
    ''' </summary>
    Private mname As typeFreieSucheAuswahldatenNameName
    
    ''' <summary>
    ''' Flag for phonetic matching of the name; it is a Boolean, so it is always serialized with
    ''' some value.
    ''' </summary>
    Private mphonetik As Boolean
    
    Public Sub New()
        MyBase.New
        Me.mname = New typeFreieSucheAuswahldatenNameName
        ' Defaults to True, so a document that leaves out this element deserializes with the flag
        ' set.
        Me.mphonetik = true
    End Sub
    
    ''' <remarks/>
    Public Property name() As typeFreieSucheAuswahldatenNameName
        Get
            Return Me.mname
        End Get
        Set
            ' Accepts Nothing, in which case the nested name element is omitted on output.
            Me.mname = value
        End Set
    End Property
    
    ''' <remarks/>
    Public Property phonetik() As Boolean
        Get
            Return Me.mphonetik
        End Get
        Set
            Me.mphonetik = value
        End Set
    End Property
    
    ''' <summary>
    ''' Per-class serializer cache for the name wrapper type.
    ''' </summary>
    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
    
    ' Serializer
    Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
        Get
            ' Created on first request, then reused.
            If (typeFreieSucheAuswahldatenName.sSerializer Is Nothing) Then
                typeFreieSucheAuswahldatenName.sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typeFreieSucheAuswahldatenName))
            End If
            Return typeFreieSucheAuswahldatenName.sSerializer
        End Get
    End Property
    
    ' Serialize to String
    Public Overridable Function Serialize(ByVal encoding As System.Text.Encoding) As String
        Dim streamReader As System.IO.StreamReader = Nothing
        Dim memoryStream As System.IO.MemoryStream = Nothing
        Try 
            ' Buffered in memory so the text can be returned as a string instead of written to a
            ' file.
            memoryStream = New System.IO.MemoryStream
            Dim xmlWriterSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings
            xmlWriterSettings.Encoding = encoding
            Dim xmlWriter As XmlWriter = System.Xml.XmlWriter.Create(memoryStream, xmlWriterSettings)
            typeFreieSucheAuswahldatenName.Serializer.Serialize(xmlWriter, Me)
            ' Position reset before reading back the serialized bytes.
            memoryStream.Seek(0, System.IO.SeekOrigin.Begin)
            streamReader = New System.IO.StreamReader(memoryStream,encoding)
            ' Value captured before the Finally disposal runs.
            Return streamReader.ReadToEnd
        Finally
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose
            End If
            If (Not (memoryStream) Is Nothing) Then
                memoryStream.Dispose
            End If
        End Try
    End Function
    
    ' Serialize to String using UTF8 encoding
    Public Overridable Function Serialize() As String
        ' UTF-8 default.
        Return Serialize(System.Text.Encoding.UTF8)
    End Function
    
    ' Deseriaize workflow
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeFreieSucheAuswahldatenName, ByRef exception As Exception) As Boolean
        exception = Nothing
        ' obj cleared so it is Nothing whenever False is returned.
        obj = Nothing
        Try 
            obj = typeFreieSucheAuswahldatenName.Deserialize(input)
            Return True
        Catch ex As Exception
            ' Hands back the caught exception instead of rethrowing.
            exception = ex
            Return False
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeFreieSucheAuswahldatenName) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input,obj,exception)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As typeFreieSucheAuswahldatenName
        Dim stringReader As System.IO.StringReader = Nothing
        Try 
            stringReader = New System.IO.StringReader(input)
            ' Nothing input or unmappable XML throws here; callers wanting a Boolean result use
            ' the overloads above.
            Return CType(Serializer.Deserialize(XmlReader.Create(stringReader)),typeFreieSucheAuswahldatenName)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As typeFreieSucheAuswahldatenName
        ' Leaves the caller's stream open.
        Return CType(Serializer.Deserialize(s),typeFreieSucheAuswahldatenName)
    End Function
    
    ' Serializes current _type object into an XML document
    Public Overridable Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try 
            ' Exceptions are caught and reported through the ByRef parameter.
            SaveToFile(fileName, encoding)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function
    
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
    End Function
    
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        SaveToFile(fileName, System.Text.Encoding.UTF8)
    End Sub
    
    Public Overridable Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try 
            Dim xmlString As String = Serialize(encoding)
            ' Existing file contents are replaced.
            streamWriter = New System.IO.StreamWriter(fileName, false, encoding)
            streamWriter.WriteLine(xmlString)
            ' Close flushes the data; Dispose in Finally covers only the failure path.
            streamWriter.Close
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    ' Deserializes workflow
    Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As typeFreieSucheAuswahldatenName, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            ' Load errors turn into False plus the exception.
            obj = LoadFromFile(fileName, encoding)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeFreieSucheAuswahldatenName, ByRef exception As Exception) As Boolean
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeFreieSucheAuswahldatenName) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As typeFreieSucheAuswahldatenName
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As typeFreieSucheAuswahldatenName
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try 
            ' Throws FileNotFoundException if the path does not exist.
            file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(file,encoding)
            Dim xmlString As String = sr.ReadToEnd
            ' The file is released before parsing.
            sr.Close
            file.Close
            ' String overload performs the actual deserialization.
            Return typeFreieSucheAuswahldatenName.Deserialize(xmlString)
        Finally
            If (Not (file) Is Nothing) Then
                file.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
    
End Class

''' <remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.osci.de/xmeld30")>  _
Public Class typeFreieSucheAuswahldatenNameName
    
    ''' <summary>
    ''' Surname and given names; the constructor creates an empty instance so a new object always
    ''' has this element.
    ''' </summary>
    Private mnachnameUndVornamen As typeFreieSucheAuswahldatenNameNameNachnameUndVornamen
    
    ''' <summary>
    ''' Religious or stage name; it starts as Nothing and is omitted from output until set.
    ''' </summary>
    Private mordensOderKuenstlername As String
    
    Public Sub New()
        MyBase.New
        ' Only the nested name object needs creating; the string member stays Nothing by default.
        Me.mnachnameUndVornamen = New typeFreieSucheAuswahldatenNameNameNachnameUndVornamen
    End Sub
    
    ''' <remarks/>
    Public Property nachnameUndVornamen() As typeFreieSucheAuswahldatenNameNameNachnameUndVornamen
        Get
            Return Me.mnachnameUndVornamen
        End Get
        Set
            ' Setting Nothing drops the surname-and-given-names element from the serialized
            ' output.
            Me.mnachnameUndVornamen = value
        End Set
    End Property
    
    ''' <remarks/>
    Public Property ordensOderKuenstlername() As String
        Get
            Return Me.mordensOderKuenstlername
        End Get
        Set
            ' Stored as given, with no length or content checks.
            Me.mordensOderKuenstlername = value
        End Set
    End Property
    
    ''' <summary>
    ''' Serializer cache for this nested type, separate from the caches of the enclosing classes.
    ''' </summary>
    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
    
    ' Serializer
    Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
        Get
            ' First use builds the serializer; later calls reuse it.
            If (typeFreieSucheAuswahldatenNameName.sSerializer Is Nothing) Then
                typeFreieSucheAuswahldatenNameName.sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typeFreieSucheAuswahldatenNameName))
            End If
            Return typeFreieSucheAuswahldatenNameName.sSerializer
        End Get
    End Property
    
    ' Serialize to String
    Public Overridable Function Serialize(ByVal encoding As System.Text.Encoding) As String
        Dim streamReader As System.IO.StreamReader = Nothing
        Dim memoryStream As System.IO.MemoryStream = Nothing
        Try 
            ' The in-memory stream collects the encoded XML bytes before they are decoded back
            ' into a string.
            memoryStream = New System.IO.MemoryStream
            Dim xmlWriterSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings
            xmlWriterSettings.Encoding = encoding
            Dim xmlWriter As XmlWriter = System.Xml.XmlWriter.Create(memoryStream, xmlWriterSettings)
            typeFreieSucheAuswahldatenNameName.Serializer.Serialize(xmlWriter, Me)
            ' Rewound so ReadToEnd starts at the first byte written.
            memoryStream.Seek(0, System.IO.SeekOrigin.Begin)
            streamReader = New System.IO.StreamReader(memoryStream,encoding)
            ' Returned string reflects the full document written above.
            Return streamReader.ReadToEnd
        Finally
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose
            End If
            If (Not (memoryStream) Is Nothing) Then
                memoryStream.Dispose
            End If
        End Try
    End Function
    
    ' Serialize to String using UTF8 encoding
    Public Overridable Function Serialize() As String
        ' Always UTF-8.
        Return Serialize(System.Text.Encoding.UTF8)
    End Function
    
    ' Deseriaize workflow
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeFreieSucheAuswahldatenNameName, ByRef exception As Exception) As Boolean
        exception = Nothing
        ' Reset so that failure leaves obj as Nothing.
        obj = Nothing
        Try 
            obj = typeFreieSucheAuswahldatenNameName.Deserialize(input)
            Return True
        Catch ex As Exception
            ' Exception captured instead of propagating.
            exception = ex
            Return False
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeFreieSucheAuswahldatenNameName) As Boolean
        Dim exception As Exception = Nothing
        ' Caller learns only success or failure.
        Return Deserialize(input,obj,exception)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As typeFreieSucheAuswahldatenNameName
        Dim stringReader As System.IO.StringReader = Nothing
        Try 
            stringReader = New System.IO.StringReader(input)
            ' Throws on Nothing or unmappable input; the Object result is cast to this type.
            Return CType(Serializer.Deserialize(XmlReader.Create(stringReader)),typeFreieSucheAuswahldatenNameName)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As typeFreieSucheAuswahldatenNameName
        ' Stream stays open for the caller to dispose.
        Return CType(Serializer.Deserialize(s),typeFreieSucheAuswahldatenNameName)
    End Function
    
    ' Serializes current _type object into an XML document
    Public Overridable Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try 
            ' Save errors are caught and returned through the ByRef parameter.
            SaveToFile(fileName, encoding)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function
    
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
    End Function
    
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        SaveToFile(fileName, System.Text.Encoding.UTF8)
    End Sub
    
    Public Overridable Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try 
            ' The XML string is built before the file is touched, so a serialization failure
            ' leaves the file as it was.
            Dim xmlString As String = Serialize(encoding)
            ' false means overwrite, not append.
            streamWriter = New System.IO.StreamWriter(fileName, false, encoding)
            ' A trailing line break follows the XML text.
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    ' Deserializes workflow
    Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As typeFreieSucheAuswahldatenNameName, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            ' Any load failure becomes a False result.
            obj = LoadFromFile(fileName, encoding)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeFreieSucheAuswahldatenNameName, ByRef exception As Exception) As Boolean
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeFreieSucheAuswahldatenNameName) As Boolean
        Dim exception As Exception = Nothing
        ' The exception is discarded here.
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As typeFreieSucheAuswahldatenNameName
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As typeFreieSucheAuswahldatenNameName
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try 
            ' Open mode: the file must already exist, and it is opened read-only.
            file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(file,encoding)
            Dim xmlString As String = sr.ReadToEnd
            ' Reader and file are closed before the text is parsed.
            sr.Close
            file.Close
            ' Deserialization goes through the string overload, so its exceptions apply.
            Return typeFreieSucheAuswahldatenNameName.Deserialize(xmlString)
        Finally
            If (Not (file) Is Nothing) Then
                file.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
    
End Class
End Namespace
