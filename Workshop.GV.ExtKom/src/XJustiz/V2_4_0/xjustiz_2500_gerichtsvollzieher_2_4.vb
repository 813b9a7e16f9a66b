Option Strict On
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO
Imports System.ComponentModel

Namespace XJustiz.V2_4_0

    <System.Serializable(),  _
     System.Diagnostics.DebuggerStepThrough(),  _
     System.ComponentModel.DesignerCategory("code"),  _
     System.Xml.Serialization.XmlType(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de"),  _
     System.Xml.Serialization.XmlRoot("nachricht.gvz.datenaustausch.2500001", [Namespace]:="http://www.xjustiz.de", IsNullable:=false),  _
     CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0")>  _
    Public Class nachrichtgvzdatenaustausch2500001
        
        ''' <summary>
        ''' Stays Nothing until nachrichtenkopf is read or assigned. ShouldSerializenachrichtenkopf
        ''' inspects this field directly, so a new message that never touched the property writes no
        ''' nachrichtenkopf element.
        ''' </summary>
        Private mnachrichtenkopf As nachrichtgvzdatenaustausch2500001Nachrichtenkopf
        ''' <summary>
        ''' Handled like mnachrichtenkopf: it is Nothing until grunddaten is read or set, and
        ''' ShouldSerializegrunddaten returns True only once the field is filled.
        ''' </summary>
        Private mgrunddaten As nachrichtgvzdatenaustausch2500001Grunddaten
        ''' <summary>
        ''' Backs fachdaten. That property is written as a fachdaten wrapper element with one
        ''' sonderakte child per list entry, as set by the XmlArrayItem attribute, and the wrapper
        ''' appears only when the list has entries.
        ''' </summary>
        Private mfachdaten As List(Of TypeGVZSonderakte)
        
        ''' <summary>
        ''' Written as the xsi:schemaLocation attribute of the root element, as a space-separated
        ''' pair of namespace URI and schema file name. Because it is a public field, it can be
        ''' changed per instance. Setting it to Nothing leaves the attribute out, and on Deserialize
        ''' an incoming attribute value replaces the initializer.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="schemaLocation", [Namespace]:="http://www.w3.org/2001/XMLSchema-instance")>  _
        Public schemaLocation As String = "http://www.xjustiz.de xjustiz_2500_gerichtsvollzieher_2_2.xsd "
        
        '''<summary>
        ''' nachrichtenkopf
        '''</summary>
        Public Property nachrichtenkopf() As nachrichtgvzdatenaustausch2500001Nachrichtenkopf
            Get
                ' Creating the object on first read lets callers set nested values on a fresh
                ' message without a null check, for example msg.nachrichtenkopf.ereignis = x. Any
                ' read, even one that only inspects the value, fills the field and makes
                ' ShouldSerializenachrichtenkopf return True, so an empty nachrichtenkopf element
                ' is then written.
                If (Me.mnachrichtenkopf Is Nothing) Then
                    Me.mnachrichtenkopf = New nachrichtgvzdatenaustausch2500001Nachrichtenkopf()
                End If
                Return Me.mnachrichtenkopf
            End Get
            Set
                ' Assigning Nothing returns the message to the state in which the element is
                ' omitted; the next read of the property creates a fresh empty instance again.
                Me.mnachrichtenkopf = value
            End Set
        End Property
        
        '''<summary>
        ''' grunddaten
        '''</summary>
        Public Property grunddaten() As nachrichtgvzdatenaustausch2500001Grunddaten
            Get
                ' Same lazy creation as nachrichtenkopf: once a read fills mgrunddaten, the
                ' grunddaten element is serialized even if nothing was set inside it.
                If (Me.mgrunddaten Is Nothing) Then
                    Me.mgrunddaten = New nachrichtgvzdatenaustausch2500001Grunddaten()
                End If
                Return Me.mgrunddaten
            End Get
            Set
                Me.mgrunddaten = value
            End Set
        End Property
        
        '''<summary>
        ''' fachdaten
        '''</summary>
        <System.Xml.Serialization.XmlArrayItemAttribute("sonderakte", IsNullable:=false)>  _
        Public Property fachdaten() As List(Of TypeGVZSonderakte)
            Get
                ' The getter never hands out Nothing. After the list is set to Nothing, the next
                ' read creates a new empty list, so callers may call Add directly on
                ' msg.fachdaten.
                If (Me.mfachdaten Is Nothing) Then
                    Me.mfachdaten = New List(Of TypeGVZSonderakte)
                End If
                Return Me.mfachdaten
            End Get
            Set
                ' Stores the caller's list object itself, so later changes the caller makes to
                ' that list show up in the serialized message.
                Me.mfachdaten = value
            End Set
        End Property
        
        ''' <summary>
        ''' Built through XmlSerializerFactory the first time any static or instance method needs it
        ''' and kept in sSerializer. Later Serialize and Deserialize calls reuse it instead of
        ''' building a new serializer for this type.
        ''' </summary>
        Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
            Get
                If (sSerializer Is Nothing) Then
                    sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(nachrichtgvzdatenaustausch2500001))
                End If
                Return sSerializer
            End Get
        End Property
        
        ''' <summary>
        ''' Shared by every instance of the root class and Nothing until the Serializer property is
        ''' first read. Each class in this file keeps its own private cache under this name.
        ''' </summary>
        Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
        
        ''' <summary>
        ''' XmlSerializer calls this method to decide whether to write fachdaten. It reads the
        ''' property rather than the field, so it creates an empty list when none exists; the
        ''' Nothing test therefore passes and Count decides. With zero entries no fachdaten element
        ''' is written at all, and with two entries the wrapper holds two sonderakte children.
        ''' </summary>
        Public Overridable Function ShouldSerializefachdaten() As Boolean
            Return ((Not (fachdaten) Is Nothing)  _
                        And (fachdaten.Count > 0))
        End Function
        
        ''' <summary>
        ''' Tests the backing field rather than the property, so the check does not trigger the lazy
        ''' creation in the getter. It returns False only while mnachrichtenkopf is Nothing.
        ''' </summary>
        Public Overridable Function ShouldSerializenachrichtenkopf() As Boolean
            Return Not (Object.Equals(Me.mnachrichtenkopf, Nothing))
        End Function
        
        ''' <summary>
        ''' Same field-based test for grunddaten: the element is skipped only if the property was
        ''' never read and never assigned a non-Nothing value.
        ''' </summary>
        Public Overridable Function ShouldSerializegrunddaten() As Boolean
            Return Not (Object.Equals(Me.mgrunddaten, Nothing))
        End Function
        
        '''<summary>
        ''' Serializes current nachrichtgvzdatenaustausch2500001 object into an XML document
        '''</summary>
        '''<returns>string XML value</returns>
        Public Overridable Function Serialize() As String
            ' Serialization goes into a MemoryStream through an XmlWriter and is then read back as
            ' text. Both locals start as Nothing outside the Try, so the Finally block can dispose
            ' whichever of them was created when an exception cuts the sequence short.
            Dim sr As StreamReader = Nothing
            Dim ms As MemoryStream = Nothing
            Try 
                ms = New MemoryStream()
                Dim writerSettings As New System.Xml.XmlWriterSettings
                ' Default XmlWriterSettings mean UTF-8 encoding, an XML declaration at the top and
                ' no indentation.
                Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, writerSettings)
                ' Serializer here resolves to this class's private shared property, built for
                ' exactly this type.
                Serializer.Serialize(writer, Me)
                ' Writing leaves the stream positioned at its end; without rewinding, ReadToEnd
                ' would start there and return an empty string.
                ms.Seek(0, System.IO.SeekOrigin.Begin)
                ' StreamReader decodes the bytes as UTF-8 and skips a leading byte order mark if
                ' one is present, so the returned string holds only the markup.
                sr = New StreamReader(ms)
                Return sr.ReadToEnd
            Finally
                ' Disposing the reader also disposes the MemoryStream it wraps. The separate ms
                ' check covers a failure before the reader was created, and a second Dispose on
                ' the stream has no further effect.
                If (Not (sr) Is Nothing) Then
                    sr.Dispose
                End If
                If (Not (ms) Is Nothing) Then
                    ms.Dispose
                End If
            End Try
        End Function
        
        '''<summary>
        ''' Deserializes workflow markup into an nachrichtgvzdatenaustausch2500001 object
        '''</summary>
        '''<param name="input">string workflow markup to deserialize</param>
        '''<param name="obj">Output nachrichtgvzdatenaustausch2500001</param>
        '''<param name="exception">output Exception</param>
        '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtgvzdatenaustausch2500001, ByRef exception As System.Exception) As Boolean
            ' Both outputs are reset before the attempt so they never carry values from an earlier
            ' call. On success obj holds the message and exception is Nothing; on failure obj is
            ' Nothing and exception holds whatever was thrown.
            exception = Nothing
            obj = Nothing
            Try 
                ' Every exception from the string overload is caught below and turned into a False
                ' return, whether it comes from malformed XML, a wrong root element or a Nothing
                ' input.
                obj = nachrichtgvzdatenaustausch2500001.Deserialize(input)
                Return true
            Catch ex As Exception
                exception = ex
                Return false
            End Try
        End Function
        
        ''' <summary>
        ''' For callers that only need success or failure; the exception is captured in a local and
        ''' dropped.
        ''' </summary>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtgvzdatenaustausch2500001) As Boolean
            Dim exception As System.Exception = Nothing
            Return nachrichtgvzdatenaustausch2500001.Deserialize(input, obj, exception)
        End Function
        
        Public Shared Function Deserialize(ByVal input As String) As nachrichtgvzdatenaustausch2500001
            Dim sr As StringReader = Nothing
            Try 
                sr = New StringReader(input)
                ' The serializer was created for this exact type, so the cast matches the object
                ' it returns.
                Return CType(nachrichtgvzdatenaustausch2500001.Serializer.Deserialize(XmlReader.Create(sr)),nachrichtgvzdatenaustausch2500001)
            Finally
                If (Not (sr) Is Nothing) Then
                    sr.Dispose
                End If
            End Try
        End Function
        
        '''<summary>
        ''' Deserializes workflow markup into an nachrichtgvzdatenaustausch2500001 object
        '''</summary>
        '''<param name="s"> Stream to read the XML document from.</param>
        '''<returns>nachrichtgvzdatenaustausch2500001 object</returns>
        Public Shared Function Deserialize(ByVal s As Stream) As nachrichtgvzdatenaustausch2500001
            ' Reads from the stream's current position and does not dispose the stream. The caller
            ' keeps ownership and must have it positioned at the start of the document.
            Return CType(nachrichtgvzdatenaustausch2500001.Serializer.Deserialize(s),nachrichtgvzdatenaustausch2500001)
        End Function
        
        '''<summary>
        ''' Serializes current nachrichtgvzdatenaustausch2500001 object into file
        '''</summary>
        '''<param name="fileName">full path of outupt xml file</param>
        '''<param name="exception">output Exception value if failed</param>
        '''<returns>true if can serialize and save into file; otherwise, false</returns>
        Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
            ' Boolean wrapper over the Sub below: exception starts as Nothing and receives any
            ' error from serializing or writing the file, and False is returned instead of a
            ' throw.
            exception = Nothing
            Try 
                ' Called through Me on an Overridable Sub, so a subclass override of the
                ' one-argument SaveToFile is what runs here.
                Me.SaveToFile(fileName)
                Return true
            Catch ex As Exception
                exception = ex
                Return false
            End Try
        End Function
        
        Public Overridable Sub SaveToFile(ByVal fileName As String)
            Dim streamWriter As StreamWriter = Nothing
            Try 
                ' Serializing before the file is opened means a serialization failure throws
                ' before any file is created or truncated, so an existing file stays intact in
                ' that case.
                Dim xmlString As String = Me.Serialize
                Dim xmlFile As New FileInfo(fileName)
                ' CreateText creates the file, or overwrites an existing one, and writes UTF-8. A
                ' path whose directory does not exist throws DirectoryNotFoundException.
                streamWriter = xmlFile.CreateText
                ' WriteLine appends a line terminator, so the file ends with a newline that the
                ' serialized string itself does not contain.
                streamWriter.WriteLine(xmlString)
                ' Close flushes the buffered text into the file. The Finally block disposes again
                ' so the handle is also released when WriteLine throws, and the repeated call is
                ' harmless.
                streamWriter.Close
            Finally
                If (Not (streamWriter) Is Nothing) Then
                    streamWriter.Dispose
                End If
            End Try
        End Sub
        
        '''<summary>
        ''' Deserializes xml markup from file into an nachrichtgvzdatenaustausch2500001 object
        '''</summary>
        '''<param name="fileName">string xml file to load and deserialize</param>
        '''<param name="obj">Output nachrichtgvzdatenaustausch2500001</param>
        '''<param name="exception">output Exception</param>
        '''<returns>true if can load and deserialize; otherwise, false</returns>
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtgvzdatenaustausch2500001, ByRef exception As System.Exception) As Boolean
            ' Same output contract as the Deserialize wrapper: obj and exception are cleared
            ' first, then one of them is set depending on whether the load succeeded.
            exception = Nothing
            obj = Nothing
            Try 
                ' File errors such as a missing file or denied access, and XML errors, are all
                ' caught the same way and reported through exception.
                obj = nachrichtgvzdatenaustausch2500001.LoadFromFile(fileName)
                Return true
            Catch ex As Exception
                exception = ex
                Return false
            End Try
        End Function
        
        ''' <summary>
        ''' Discards the exception detail and reports only success or failure.
        ''' </summary>
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtgvzdatenaustausch2500001) As Boolean
            Dim exception As System.Exception = Nothing
            Return nachrichtgvzdatenaustausch2500001.LoadFromFile(fileName, obj, exception)
        End Function
        
        ''' <summary>
        ''' Loads in two stages: the whole file is read into a string and both handles are closed
        ''' before parsing starts, so the file is not held open while the XML is processed.
        ''' </summary>
        Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtgvzdatenaustausch2500001
            Dim file As FileStream = Nothing
            Dim sr As StreamReader = Nothing
            Try 
                ' FileMode.Open requires an existing file and throws FileNotFoundException
                ' otherwise. FileAccess.Read lets a read-only file still be loaded.
                file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                ' StreamReader honours a byte order mark and otherwise decodes as UTF-8, which
                ' matches what SaveToFile writes.
                sr = New StreamReader(file)
                Dim xmlString As String = sr.ReadToEnd
                sr.Close
                file.Close
                ' Parsing goes through Deserialize(String), so the same root element requirement
                ' applies to files.
                Return nachrichtgvzdatenaustausch2500001.Deserialize(xmlString)
            Finally
                ' On the success path both objects were already closed and disposing again has no
                ' effect; on an error path this releases the file handle.
                If (Not (file) Is Nothing) Then
                    file.Dispose
                End If
                If (Not (sr) Is Nothing) Then
                    sr.Dispose
                End If
            End Try
        End Function
    End Class
    
    ''' <summary>
    ''' Anonymous type used for the nachrichtenkopf element of the root message. It declares no data
    ''' members of its own and inherits every element from TypeGVZNachrichtenkopf, adding only its
    ''' own copy of the serialization helpers typed to this class.
    ''' </summary>
    <System.Serializable(),  _
     System.Diagnostics.DebuggerStepThrough(),  _
     System.ComponentModel.DesignerCategory("code"),  _
     System.Xml.Serialization.XmlType(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de"),  _
     CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0")>  _
    Public Class nachrichtgvzdatenaustausch2500001Nachrichtenkopf
        Inherits TypeGVZNachrichtenkopf
        
        ''' <summary>
        ''' Built for this derived type and cached separately from the base class's private
        ''' serializer, so Deserialize here returns a
        ''' nachrichtgvzdatenaustausch2500001Nachrichtenkopf.
        ''' </summary>
        Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
            Get
                If (sSerializer Is Nothing) Then
                    sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(nachrichtgvzdatenaustausch2500001Nachrichtenkopf))
                End If
                Return sSerializer
            End Get
        End Property
        
        ''' <summary>
        ''' Per-class cache, independent of the sSerializer field declared in
        ''' TypeGVZNachrichtenkopf.
        ''' </summary>
        Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
        
        '''<summary>
        ''' Serializes current nachrichtgvzdatenaustausch2500001Nachrichtenkopf object into an XML document
        '''</summary>
        '''<returns>string XML value</returns>
        Public Overridable Function Serialize() As String
            ' Declared Overridable without Overrides while the base class has the same signature,
            ' so in Visual Basic this method shadows the base Serialize. A call made through a
            ' TypeGVZNachrichtenkopf-typed reference runs the base version and its serializer
            ' instead. The body follows the same write, rewind and read-back sequence as the root
            ' class.
            Dim sr As StreamReader = Nothing
            Dim ms As MemoryStream = Nothing
            Try 
                ms = New MemoryStream()
                Dim writerSettings As New System.Xml.XmlWriterSettings
                Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, writerSettings)
                ' Uses the serializer built for this class, which also writes the inherited
                ' members such as aktenzeichen.Absender and absender.
                Serializer.Serialize(writer, Me)
                ' Rewinding is required before reading back; otherwise the reader starts at the
                ' end and returns an empty string.
                ms.Seek(0, System.IO.SeekOrigin.Begin)
                sr = New StreamReader(ms)
                Return sr.ReadToEnd
            Finally
                ' Disposing the reader closes the wrapped stream as well; the second check handles
                ' a failure before the reader existed.
                If (Not (sr) Is Nothing) Then
                    sr.Dispose
                End If
                If (Not (ms) Is Nothing) Then
                    ms.Dispose
                End If
            End Try
        End Function
        
        '''<summary>
        ''' Deserializes workflow markup into an nachrichtgvzdatenaustausch2500001Nachrichtenkopf object
        '''</summary>
        '''<param name="input">string workflow markup to deserialize</param>
        '''<param name="obj">Output nachrichtgvzdatenaustausch2500001Nachrichtenkopf</param>
        '''<param name="exception">output Exception</param>
        '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtgvzdatenaustausch2500001Nachrichtenkopf, ByRef exception As System.Exception) As Boolean
            ' Clears both outputs first, so a failed parse leaves obj as Nothing and only
            ' exception set.
            exception = Nothing
            obj = Nothing
            Try 
                ' Any exception from the string overload is caught below and reported as False.
                obj = nachrichtgvzdatenaustausch2500001Nachrichtenkopf.Deserialize(input)
                Return true
            Catch ex As Exception
                exception = ex
                Return false
            End Try
        End Function
        
        ''' <summary>
        ''' Success-only variant; the exception detail is dropped.
        ''' </summary>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtgvzdatenaustausch2500001Nachrichtenkopf) As Boolean
            Dim exception As System.Exception = Nothing
            Return nachrichtgvzdatenaustausch2500001Nachrichtenkopf.Deserialize(input, obj, exception)
        End Function
        
        ''' <summary>
        ''' Parses a string with this class's serializer. A Nothing input, or markup that the
        ''' serializer cannot map to this type, throws to the caller.
        ''' </summary>
        Public Shared Function Deserialize(ByVal input As String) As nachrichtgvzdatenaustausch2500001Nachrichtenkopf
            Dim sr As StringReader = Nothing
            Try 
                sr = New StringReader(input)
                Return CType(nachrichtgvzdatenaustausch2500001Nachrichtenkopf.Serializer.Deserialize(XmlReader.Create(sr)),nachrichtgvzdatenaustausch2500001Nachrichtenkopf)
            Finally
                If (Not (sr) Is Nothing) Then
                    sr.Dispose
                End If
            End Try
        End Function
        
        '''<summary>
        ''' Deserializes workflow markup into an nachrichtgvzdatenaustausch2500001Nachrichtenkopf object
        '''</summary>
        '''<param name="s"> Stream to read the XML document from.</param>
        '''<returns>nachrichtgvzdatenaustausch2500001Nachrichtenkopf object</returns>
        Public Shared Function Deserialize(ByVal s As Stream) As nachrichtgvzdatenaustausch2500001Nachrichtenkopf
            ' Reads from the current stream position; the stream is not disposed here and stays
            ' owned by the caller.
            Return CType(nachrichtgvzdatenaustausch2500001Nachrichtenkopf.Serializer.Deserialize(s),nachrichtgvzdatenaustausch2500001Nachrichtenkopf)
        End Function
        
        '''<summary>
        ''' Serializes current nachrichtgvzdatenaustausch2500001Nachrichtenkopf object into file
        '''</summary>
        '''<param name="fileName">full path of outupt xml file</param>
        '''<param name="exception">output Exception value if failed</param>
        '''<returns>true if can serialize and save into file; otherwise, false</returns>
        Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
            ' Boolean form of the Sub below; any serialization or file error ends up in exception
            ' with False returned.
            exception = Nothing
            Try 
                ' Resolves to this class's one-argument SaveToFile, which shadows the base class
                ' version.
                Me.SaveToFile(fileName)
                Return true
            Catch ex As Exception
                exception = ex
                Return false
            End Try
        End Function
        
        Public Overridable Sub SaveToFile(ByVal fileName As String)
            Dim streamWriter As StreamWriter = Nothing
            Try 
                ' Serialization runs before the file is touched, so a failure here leaves any
                ' existing file unchanged.
                Dim xmlString As String = Me.Serialize
                Dim xmlFile As New FileInfo(fileName)
                ' Creates or overwrites the target file as UTF-8 text.
                streamWriter = xmlFile.CreateText
                ' Adds a trailing line terminator after the markup.
                streamWriter.WriteLine(xmlString)
                streamWriter.Close
            Finally
                If (Not (streamWriter) Is Nothing) Then
                    streamWriter.Dispose
                End If
            End Try
        End Sub
        
        '''<summary>
        ''' Deserializes xml markup from file into an nachrichtgvzdatenaustausch2500001Nachrichtenkopf object
        '''</summary>
        '''<param name="fileName">string xml file to load and deserialize</param>
        '''<param name="obj">Output nachrichtgvzdatenaustausch2500001Nachrichtenkopf</param>
        '''<param name="exception">output Exception</param>
        '''<returns>true if can load and deserialize; otherwise, false</returns>
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtgvzdatenaustausch2500001Nachrichtenkopf, ByRef exception As System.Exception) As Boolean
            ' Outputs reset before the attempt, matching the Deserialize wrapper of this class.
            exception = Nothing
            obj = Nothing
            Try 
                ' Missing files, access errors and parse errors all become a False return.
                obj = nachrichtgvzdatenaustausch2500001Nachrichtenkopf.LoadFromFile(fileName)
                Return true
            Catch ex As Exception
                exception = ex
                Return false
            End Try
        End Function
        
        ''' <summary>
        ''' Drops the exception and returns only the success flag.
        ''' </summary>
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtgvzdatenaustausch2500001Nachrichtenkopf) As Boolean
            Dim exception As System.Exception = Nothing
            Return nachrichtgvzdatenaustausch2500001Nachrichtenkopf.LoadFromFile(fileName, obj, exception)
        End Function
        
        ''' <summary>
        ''' Reads the entire file into memory, closes it, then parses the text.
        ''' </summary>
        Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtgvzdatenaustausch2500001Nachrichtenkopf
            Dim file As FileStream = Nothing
            Dim sr As StreamReader = Nothing
            Try 
                ' The file must already exist; FileMode.Open throws FileNotFoundException
                ' otherwise.
                file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                sr = New StreamReader(file)
                Dim xmlString As String = sr.ReadToEnd
                sr.Close
                file.Close
                ' Parsing uses this class's Deserialize(String), so it returns the derived type.
                Return nachrichtgvzdatenaustausch2500001Nachrichtenkopf.Deserialize(xmlString)
            Finally
                ' Releases the handles on error paths; on success they were already closed and
                ' this has no further effect.
                If (Not (file) Is Nothing) Then
                    file.Dispose
                End If
                If (Not (sr) Is Nothing) Then
                    sr.Dispose
                End If
            End Try
        End Function
    End Class
    
    ''' <summary>
    ''' Named schema type Type.GVZ.Nachrichtenkopf with two aktenzeichen strings, the Date
    ''' erstellungszeitpunkt, the objects absender and empfaenger of type TypeGVZGerichtsvollzieher,
    ''' and the string ereignis. The anonymous nachrichtenkopf class inherits all of them, so member
    ''' changes here also change that element.
    ''' </summary>
    <System.Serializable(),  _
     System.Diagnostics.DebuggerStepThrough(),  _
     System.ComponentModel.DesignerCategory("code"),  _
     System.Xml.Serialization.XmlType(TypeName:="Type.GVZ.Nachrichtenkopf", [Namespace]:="http://www.xjustiz.de"),  _
     CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0")>  _
    Public Class TypeGVZNachrichtenkopf
        
        Private _shouldSerializeerstellungszeitpunkt As Boolean
        ''' <summary>
        ''' The two aktenzeichen values map to the elements aktenzeichen.Absender and
        ''' aktenzeichen.Empfaenger through the XmlElement attributes on their properties, so the
        ''' XML names stay fixed if the properties are renamed. A Nothing value leaves its element
        ''' out.
        ''' </summary>
        Private maktenzeichenAbsender As String
        Private maktenzeichenEmpfaenger As String
        ''' <summary>
        ''' A value type, so it is never Nothing; before the setter runs it holds Date.MinValue.
        ''' </summary>
        Private merstellungszeitpunkt As Date
        ''' <summary>
        ''' absender and empfaenger stay Nothing until read or assigned. Their ShouldSerialize
        ''' methods test these fields, so an untouched header writes neither element.
        ''' </summary>
        Private mabsender As TypeGVZGerichtsvollzieher
        Private mempfaenger As TypeGVZGerichtsvollzieher
        ''' <summary>
        ''' ereignis has no ShouldSerialize method. XmlSerializer leaves the element out while the
        ''' string is Nothing and otherwise writes it, even when the string is empty.
        ''' </summary>
        Private mereignis As String
        
        '''<summary>
        ''' Das Aktenzeichen im Original-Datensatz des Absenders
        '''</summary>
        <System.Xml.Serialization.XmlElementAttribute("aktenzeichen.Absender")>  _
        Public Property aktenzeichenAbsender() As String
            Get
                Return Me.maktenzeichenAbsender
            End Get
            Set
                Me.maktenzeichenAbsender = value
            End Set
        End Property
        
        '''<summary>
        ''' Das Aktenzeichen im Original-Datensatz des Empfängers
        '''</summary>
        <System.Xml.Serialization.XmlElementAttribute("aktenzeichen.Empfaenger")>  _
        Public Property aktenzeichenEmpfaenger() As String
            Get
                Return Me.maktenzeichenEmpfaenger
            End Get
            Set
                Me.maktenzeichenEmpfaenger = value
            End Set
        End Property
        
        '''<summary>
        ''' Zeitpunkt der Erstellung der Nachricht
        '''</summary>
        Public Property erstellungszeitpunkt() As Date
            Get
                Return Me.merstellungszeitpunkt
            End Get
            Set
                Me.merstellungszeitpunkt = value
                Me._shouldSerializeerstellungszeitpunkt = true
            End Set
        End Property
        
        '''<summary>
        ''' Absender der Nachricht
        '''</summary>
        Public Property absender() As TypeGVZGerichtsvollzieher
            Get
                ' Reading absender on a fresh header, for example to set absender.name, creates
                ' the object and makes ShouldSerializeabsender return True, so the absender
                ' element is written from then on.
                If (Me.mabsender Is Nothing) Then
                    Me.mabsender = New TypeGVZGerichtsvollzieher()
                End If
                Return Me.mabsender
            End Get
            Set
                Me.mabsender = value
            End Set
        End Property
        
        '''<summary>
        ''' Empfänger der Nachricht
        '''</summary>
        Public Property empfaenger() As TypeGVZGerichtsvollzieher
            Get
                ' Same lazy creation for empfaenger; assigning Nothing drops the element again
                ' until the next read.
                If (Me.mempfaenger Is Nothing) Then
                    Me.mempfaenger = New TypeGVZGerichtsvollzieher()
                End If
                Return Me.mempfaenger
            End Get
            Set
                Me.mempfaenger = value
            End Set
        End Property
        
        Public Property ereignis() As String
            Get
                Return Me.mereignis
            End Get
            Set
                Me.mereignis = value
            End Set
        End Property
        
        ''' <summary>
        ''' Serializer for TypeGVZNachrichtenkopf only; the derived anonymous class keeps a separate
        ''' one.
        ''' </summary>
        Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
            Get
                If (sSerializer Is Nothing) Then
                    sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(TypeGVZNachrichtenkopf))
                End If
                Return sSerializer
            End Get
        End Property
        
        Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
        
        Public Overridable Function ShouldSerializeerstellungszeitpunkt() As Boolean
            Return Not (Object.Equals(Me.merstellungszeitpunkt, Nothing))
        End Function
        
        ''' <summary>
        ''' Tests the field, so the check does not create the object; it returns False only while
        ''' mabsender is Nothing.
        ''' </summary>
        Public Overridable Function ShouldSerializeabsender() As Boolean
            Return Not (Object.Equals(Me.mabsender, Nothing))
        End Function
        
        ''' <summary>
        ''' Same field-based test for empfaenger.
        ''' </summary>
        Public Overridable Function ShouldSerializeempfaenger() As Boolean
            Return Not (Object.Equals(Me.mempfaenger, Nothing))
        End Function
        
        '''<summary>
        ''' Serializes current TypeGVZNachrichtenkopf object into an XML document
        '''</summary>
        '''<returns>string XML value</returns>
        Public Overridable Function Serialize() As String
            ' Same write, rewind and read-back sequence as the root class's Serialize, using this
            ' type's serializer.
            Dim sr As StreamReader = Nothing
            Dim ms As MemoryStream = Nothing
            Try 
                ms = New MemoryStream()
                Dim writerSettings As New System.Xml.XmlWriterSettings
                Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, writerSettings)
                Serializer.Serialize(writer, Me)
                ms.Seek(0, System.IO.SeekOrigin.Begin)
                sr = New StreamReader(ms)
                Return sr.ReadToEnd
            Finally
                If (Not (sr) Is Nothing) Then
                    sr.Dispose
                End If
                If (Not (ms) Is Nothing) Then
                    ms.Dispose
                End If
            End Try
        End Function
        
        '''<summary>
        ''' Deserializes workflow markup into an TypeGVZNachrichtenkopf object
        '''</summary>
        '''<param name="input">string workflow markup to deserialize</param>
        '''<param name="obj">Output TypeGVZNachrichtenkopf</param>
        '''<param name="exception">output Exception</param>
        '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGVZNachrichtenkopf, ByRef exception As System.Exception) As Boolean
            ' Resets both outputs so stale values from an earlier call cannot leak through.
            exception = Nothing
            obj = Nothing
            Try 
                ' Errors from the string overload are caught below and turned into a False return.
                obj = TypeGVZNachrichtenkopf.Deserialize(input)
                Return true
            Catch ex As Exception
                exception = ex
                Return false
            End Try
        End Function
        
        ''' <summary>
        ''' Success-only variant that drops the exception.
        ''' </summary>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGVZNachrichtenkopf) As Boolean
            Dim exception As System.Exception = Nothing
            Return TypeGVZNachrichtenkopf.Deserialize(input, obj, exception)
        End Function
        
        ''' <summary>
        ''' A Nothing input throws ArgumentNullException from StringReader, and markup the
        ''' serializer cannot map to this type throws InvalidOperationException; neither is caught
        ''' here.
        ''' </summary>
        Public Shared Function Deserialize(ByVal input As String) As TypeGVZNachrichtenkopf
            Dim sr As StringReader = Nothing
            Try 
                sr = New StringReader(input)
                Return CType(TypeGVZNachrichtenkopf.Serializer.Deserialize(XmlReader.Create(sr)),TypeGVZNachrichtenkopf)
            Finally
                If (Not (sr) Is Nothing) Then
                    sr.Dispose
                End If
            End Try
        End Function
        
        '''<summary>
        ''' Deserializes workflow markup into an TypeGVZNachrichtenkopf object
        '''</summary>
        '''<param name="s"> Stream to read the XML document from.</param>
        '''<returns>TypeGVZNachrichtenkopf object</returns>
        Public Shared Function Deserialize(ByVal s As Stream) As TypeGVZNachrichtenkopf
            ' Starts at the stream's current position and leaves disposal to the caller.
            Return CType(TypeGVZNachrichtenkopf.Serializer.Deserialize(s),TypeGVZNachrichtenkopf)
        End Function
        
        '''<summary>
        ''' Serializes current TypeGVZNachrichtenkopf object into file
        '''</summary>
        '''<param name="fileName">full path of outupt xml file</param>
        '''<param name="exception">output Exception value if failed</param>
        '''<returns>true if can serialize and save into file; otherwise, false</returns>
        Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
            ' Any serialization or file error is reported through exception with a False return.
            exception = Nothing
            Try 
                ' Overridable dispatch, so a subclass override of the one-argument SaveToFile runs
                ' here.
                Me.SaveToFile(fileName)
                Return true
            Catch ex As Exception
                exception = ex
                Return false
            End Try
        End Function
        
        Public Overridable Sub SaveToFile(ByVal fileName As String)
            Dim streamWriter As StreamWriter = Nothing
            Try 
                ' Serializing first keeps an existing file untouched when serialization fails.
                Dim xmlString As String = Me.Serialize
                Dim xmlFile As New FileInfo(fileName)
                ' Creates or truncates the file and writes UTF-8 text.
                streamWriter = xmlFile.CreateText
                streamWriter.WriteLine(xmlString)
                streamWriter.Close
            Finally
                If (Not (streamWriter) Is Nothing) Then
                    streamWriter.Dispose
                End If
            End Try
        End Sub
        
        '''<summary>
        ''' Deserializes xml markup from file into an TypeGVZNachrichtenkopf object
        '''</summary>
        '''<param name="fileName">string xml file to load and deserialize</param>
        '''<param name="obj">Output TypeGVZNachrichtenkopf</param>
        '''<param name="exception">output Exception</param>
        '''<returns>true if can load and deserialize; otherwise, false</returns>
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGVZNachrichtenkopf, ByRef exception As System.Exception) As Boolean
            ' Clears obj and exception before attempting the load.
            exception = Nothing
            obj = Nothing
            Try 
                ' Missing file, access problems and parse errors all end in the catch below.
                obj = TypeGVZNachrichtenkopf.LoadFromFile(fileName)
                Return true
            Catch ex As Exception
                exception = ex
                Return false
            End Try
        End Function
        
        ''' <summary>
        ''' Returns only the success flag.
        ''' </summary>
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGVZNachrichtenkopf) As Boolean
            Dim exception As System.Exception = Nothing
            Return TypeGVZNachrichtenkopf.LoadFromFile(fileName, obj, exception)
        End Function
        
        ''' <summary>
        ''' Reads the whole file into a string and closes it before parsing, so the handle is not
        ''' held during deserialization.
        ''' </summary>
        Public Shared Function LoadFromFile(ByVal fileName As String) As TypeGVZNachrichtenkopf
            Dim file As FileStream = Nothing
            Dim sr As StreamReader = Nothing
            Try 
                ' Requires an existing file (FileNotFoundException otherwise) and opens it
                ' read-only.
                file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                sr = New StreamReader(file)
                Dim xmlString As String = sr.ReadToEnd
                sr.Close
                file.Close
                Return TypeGVZNachrichtenkopf.Deserialize(xmlString)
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
    
    '''<summary>
    ''' Typ für Gerichtsvollzieher
    '''</summary>
    <System.Serializable(),  _
     System.Diagnostics.DebuggerStepThrough(),  _
     System.ComponentModel.DesignerCategory("code"),  _
     System.Xml.Serialization.XmlType(TypeName:="Type.GVZ.Gerichtsvollzieher", [Namespace]:="http://www.xjustiz.de"),  _
     CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0")>  _
    Public Class TypeGVZGerichtsvollzieher
        
        ''' <summary>
        ''' Named type Type.GVZ.Gerichtsvollzieher, used for absender and empfaenger in
        ''' TypeGVZNachrichtenkopf. Its strings name and safe_ID become elements of those names.
        ''' With no ShouldSerialize methods, each element is omitted exactly when its string is
        ''' Nothing.
        ''' </summary>
        Private mname As String
        Private msafe_ID As String
        
        Public Property name() As String
            Get
                Return Me.mname
            End Get
            Set
                Me.mname = value
            End Set
        End Property
        
        Public Property safe_ID() As String
            Get
                Return Me.msafe_ID
            End Get
            Set
                Me.msafe_ID = value
            End Set
        End Property
        
        ''' <summary>
        ''' Serializer for this type alone, created on first use and cached in sSerializer.
        ''' </summary>
        Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
            Get
                If (sSerializer Is Nothing) Then
                    sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(TypeGVZGerichtsvollzieher))
                End If
                Return sSerializer
            End Get
        End Property
        
        Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
        
        '''<summary>
        ''' Serializes current TypeGVZGerichtsvollzieher object into an XML document
        '''</summary>
        '''<returns>string XML value</returns>
        Public Overridable Function Serialize() As String
            ' Same MemoryStream round trip as the other Serialize methods: write, rewind, read
            ' back as a string, dispose.
            Dim sr As StreamReader = Nothing
            Dim ms As MemoryStream = Nothing
            Try 
                ms = New MemoryStream()
                Dim writerSettings As New System.Xml.XmlWriterSettings
                Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, writerSettings)
                Serializer.Serialize(writer, Me)
                ms.Seek(0, System.IO.SeekOrigin.Begin)
                sr = New StreamReader(ms)
                Return sr.ReadToEnd
            Finally
                If (Not (sr) Is Nothing) Then
                    sr.Dispose
                End If
                If (Not (ms) Is Nothing) Then
                    ms.Dispose
                End If
            End Try
        End Function
        
        '''<summary>
        ''' Deserializes workflow markup into an TypeGVZGerichtsvollzieher object
        '''</summary>
        '''<param name="input">string workflow markup to deserialize</param>
        '''<param name="obj">Output TypeGVZGerichtsvollzieher</param>
        '''<param name="exception">output Exception</param>
        '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGVZGerichtsvollzieher, ByRef exception As System.Exception) As Boolean
            ' Both outputs are cleared before the attempt; afterwards exactly one of obj or
            ' exception is non-Nothing.
            exception = Nothing
            obj = Nothing
            Try 
                obj = TypeGVZGerichtsvollzieher.Deserialize(input)
                Return true
            Catch ex As Exception
                exception = ex
                Return false
            End Try
        End Function
        
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGVZGerichtsvollzieher) As Boolean
            Dim exception As System.Exception = Nothing
            Return TypeGVZGerichtsvollzieher.Deserialize(input, obj, exception)
        End Function
        
        ''' <summary>
        ''' Parses a string holding a single Type.GVZ.Gerichtsvollzieher document; Nothing or
        ''' unmappable markup throws to the caller.
        ''' </summary>
        Public Shared Function Deserialize(ByVal input As String) As TypeGVZGerichtsvollzieher
            Dim sr As StringReader = Nothing
            Try 
                sr = New StringReader(input)
                Return CType(TypeGVZGerichtsvollzieher.Serializer.Deserialize(XmlReader.Create(sr)),TypeGVZGerichtsvollzieher)
            Finally
                If (Not (sr) Is Nothing) Then
                    sr.Dispose
                End If
            End Try
        End Function
        
        '''<summary>
        ''' Deserializes workflow markup into an TypeGVZGerichtsvollzieher object
        '''</summary>
        '''<param name="s"> Stream to read the XML document from.</param>
        '''<returns>TypeGVZGerichtsvollzieher object</returns>
        Public Shared Function Deserialize(ByVal s As Stream) As TypeGVZGerichtsvollzieher
            ' Reads from the current stream position without disposing the stream.
            Return CType(TypeGVZGerichtsvollzieher.Serializer.Deserialize(s),TypeGVZGerichtsvollzieher)
        End Function
        
        '''<summary>
        ''' Serializes current TypeGVZGerichtsvollzieher object into file
        '''</summary>
        '''<param name="fileName">full path of outupt xml file</param>
        '''<param name="exception">output Exception value if failed</param>
        '''<returns>true if can serialize and save into file; otherwise, false</returns>
        Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
            ' Wraps the Sub below and converts any exception into a False return.
            exception = Nothing
            Try 
                Me.SaveToFile(fileName)
                Return true
            Catch ex As Exception
                exception = ex
                Return false
            End Try
        End Function
        
        ''' <summary>
        ''' Serializes before creating the file, then writes the text plus a trailing line
        ''' terminator.
        ''' </summary>
        Public Overridable Sub SaveToFile(ByVal fileName As String)
            Dim streamWriter As StreamWriter = Nothing
            Try 
                Dim xmlString As String = Me.Serialize
                Dim xmlFile As New FileInfo(fileName)
                streamWriter = xmlFile.CreateText
                streamWriter.WriteLine(xmlString)
                streamWriter.Close
            Finally
                If (Not (streamWriter) Is Nothing) Then
                    streamWriter.Dispose
                End If
            End Try
        End Sub
        
        '''<summary>
        ''' Deserializes xml markup from file into an TypeGVZGerichtsvollzieher object
        '''</summary>
        '''<param name="fileName">string xml file to load and deserialize</param>
        '''<param name="obj">Output TypeGVZGerichtsvollzieher</param>
        '''<param name="exception">output Exception</param>
        '''<returns>true if can load and deserialize; otherwise, false</returns>
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGVZGerichtsvollzieher, ByRef exception As System.Exception) As Boolean
            ' Same cleared-outputs contract as the Deserialize wrapper.
            exception = Nothing
            obj = Nothing
            Try 
                obj = TypeGVZGerichtsvollzieher.LoadFromFile(fileName)
                Return true
            Catch ex As Exception
                exception = ex
                Return false
            End Try
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGVZGerichtsvollzieher) As Boolean
            Dim exception As System.Exception = Nothing
            Return TypeGVZGerichtsvollzieher.LoadFromFile(fileName, obj, exception)
        End Function
        
        ''' <summary>
        ''' Reads the file fully and closes it, then delegates to Deserialize(String).
        ''' </summary>
        Public Shared Function LoadFromFile(ByVal fileName As String) As TypeGVZGerichtsvollzieher
            Dim file As FileStream = Nothing
            Dim sr As StreamReader = Nothing
            Try 
                file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                sr = New StreamReader(file)
                Dim xmlString As String = sr.ReadToEnd
                sr.Close
                file.Close
                Return TypeGVZGerichtsvollzieher.Deserialize(xmlString)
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
    
    '''<summary>
    ''' Allgemeiner Typ für einen Geldbetrag
    '''</summary>
    <System.Serializable(),  _
     System.Diagnostics.DebuggerStepThrough(),  _
     System.ComponentModel.DesignerCategory("code"),  _
     System.Xml.Serialization.XmlType(TypeName:="Type.GDS.Geldbetrag", [Namespace]:="http://www.xjustiz.de"),  _
     CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0")>  _
    Public Class TypeGDSGeldbetrag
        
        ''' <summary>
        ''' Named type Type.GDS.Geldbetrag holding the Double zahl and the string waehrung, each
        ''' written as an element of that name.
        ''' </summary>
        Private _shouldSerializezahl As Boolean
        ''' <summary>
        ''' XmlSerializer writes a Double through XmlConvert, independent of the current culture, so
        ''' 12.5 always appears as 12.5 and never as 12,5.
        ''' </summary>
        Private mzahl As Double
        ''' <summary>
        ''' Initialized to EUR, so both a new instance and a deserialized one whose XML lacks a
        ''' waehrung element report EUR. No DefaultValue attribute is present, so EUR is still
        ''' written out: an instance with zahl = 12.5 serializes with zahl 12.5 and waehrung EUR.
        ''' </summary>
        Private mwaehrung As String = "EUR"
        
        '''<summary>
        ''' Enthält den Zahlenwert des Geldbetrags ohne seine Bezeichnung
        '''</summary>
        Public Property zahl() As Double
            Get
                Return Me.mzahl
            End Get
            Set
                Me.mzahl = value
                Me._shouldSerializezahl = true
            End Set
        End Property
        
        '''<summary>
        ''' Enthält den Wert der Währungseinheit eines Geldbetrags
        '''</summary>
        Public Property waehrung() As String
            Get
                Return Me.mwaehrung
            End Get
            Set
                ' Assigning Nothing removes the waehrung element from the output, while a later
                ' deserialization without that element brings back EUR.
                Me.mwaehrung = value
            End Set
        End Property
        
        ''' <summary>
        ''' Serializer for this type only, created on first access and reused afterwards.
        ''' </summary>
        Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
            Get
                If (sSerializer Is Nothing) Then
                    sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(TypeGDSGeldbetrag))
                End If
                Return sSerializer
            End Get
        End Property
        
        Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
        
        Public Overridable Function ShouldSerializezahl() As Boolean
            Return Not (Object.Equals(Me.mzahl, Nothing))
        End Function
        
        '''<summary>
        ''' Serializes current TypeGDSGeldbetrag object into an XML document
        '''</summary>
        '''<returns>string XML value</returns>
        Public Overridable Function Serialize() As String
            ' Same write, rewind and read-back sequence as the other Serialize methods; the
            ' declared locals allow cleanup in Finally after a partial failure.
            Dim sr As StreamReader = Nothing
            Dim ms As MemoryStream = Nothing
            Try 
                ms = New MemoryStream()
                Dim writerSettings As New System.Xml.XmlWriterSettings
                Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, writerSettings)
                Serializer.Serialize(writer, Me)
                ms.Seek(0, System.IO.SeekOrigin.Begin)
                sr = New StreamReader(ms)
                Return sr.ReadToEnd
            Finally
                If (Not (sr) Is Nothing) Then
                    sr.Dispose
                End If
                If (Not (ms) Is Nothing) Then
                    ms.Dispose
                End If
            End Try
        End Function
        
        '''<summary>
        ''' Deserializes workflow markup into an TypeGDSGeldbetrag object
        '''</summary>
        '''<param name="input">string workflow markup to deserialize</param>
        '''<param name="obj">Output TypeGDSGeldbetrag</param>
        '''<param name="exception">output Exception</param>
        '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSGeldbetrag, ByRef exception As System.Exception) As Boolean
            ' Clears both outputs so a failed parse leaves obj as Nothing and exception set.
            exception = Nothing
            obj = Nothing
            Try 
                obj = TypeGDSGeldbetrag.Deserialize(input)
                Return true
            Catch ex As Exception
                exception = ex
                Return false
            End Try
        End Function
        
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSGeldbetrag) As Boolean
            Dim exception As System.Exception = Nothing
            Return TypeGDSGeldbetrag.Deserialize(input, obj, exception)
        End Function
        
        ''' <summary>
        ''' Parses a string with this type's serializer. A Nothing input makes the StringReader
        ''' constructor throw ArgumentNullException, and markup the serializer cannot map to this
        ''' type throws; both reach the caller.
        ''' </summary>
        Public Shared Function Deserialize(ByVal input As String) As TypeGDSGeldbetrag
            Dim sr As StringReader = Nothing
            Try 
                sr = New StringReader(input)
                Return CType(TypeGDSGeldbetrag.Serializer.Deserialize(XmlReader.Create(sr)),TypeGDSGeldbetrag)
            Finally
                If (Not (sr) Is Nothing) Then
                    sr.Dispose
                End If
            End Try
        End Function
        
        '''<summary>
        ''' Deserializes workflow markup into an TypeGDSGeldbetrag object
        '''</summary>
        '''<param name="s"> Stream to read the XML document from.</param>
        '''<returns>TypeGDSGeldbetrag object</returns>
        Public Shared Function Deserialize(ByVal s As Stream) As TypeGDSGeldbetrag
            ' Reads from the stream's current position; the stream stays open and owned by the
            ' caller.
            Return CType(TypeGDSGeldbetrag.Serializer.Deserialize(s),TypeGDSGeldbetrag)
        End Function
        
        '''<summary>
        ''' Serializes current TypeGDSGeldbetrag object into file
        '''</summary>
        '''<param name="fileName">full path of outupt xml file</param>
        '''<param name="exception">output Exception value if failed</param>
        '''<returns>true if can serialize and save into file; otherwise, false</returns>
        Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
            ' Any error from serializing or writing becomes a False return with the exception
            ' stored.
            exception = Nothing
            Try 
                Me.SaveToFile(fileName)
                Return true
            Catch ex As Exception
                exception = ex
                Return false
            End Try
        End Function
        
        ''' <summary>
        ''' Serialization runs before the file is created, so a failure leaves an existing file
        ''' intact.
        ''' </summary>
        Public Overridable Sub SaveToFile(ByVal fileName As String)
            Dim streamWriter As StreamWriter = Nothing
            Try 
                Dim xmlString As String = Me.Serialize
                Dim xmlFile As New FileInfo(fileName)
                streamWriter = xmlFile.CreateText
                streamWriter.WriteLine(xmlString)
                streamWriter.Close
            Finally
                If (Not (streamWriter) Is Nothing) Then
                    streamWriter.Dispose
                End If
            End Try
        End Sub
        
        '''<summary>
        ''' Deserializes xml markup from file into an TypeGDSGeldbetrag object
        '''</summary>
        '''<param name="fileName">string xml file to load and deserialize</param>
        '''<param name="obj">Output TypeGDSGeldbetrag</param>
        '''<param name="exception">output Exception</param>
        '''<returns>true if can load and deserialize; otherwise, false</returns>
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSGeldbetrag, ByRef exception As System.Exception) As Boolean
            ' Outputs are reset first, then set by the result of the one-argument LoadFromFile.
            exception = Nothing
            obj = Nothing
            Try 
                obj = TypeGDSGeldbetrag.LoadFromFile(fileName)
                Return true
            Catch ex As Exception
                exception = ex
                Return false
            End Try
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSGeldbetrag) As Boolean
            Dim exception As System.Exception = Nothing
            Return TypeGDSGeldbetrag.LoadFromFile(fileName, obj, exception)
        End Function
        
        ''' <summary>
        ''' Loads the file completely into a string and closes it before parsing.
        ''' </summary>
        Public Shared Function LoadFromFile(ByVal fileName As String) As TypeGDSGeldbetrag
            Dim file As FileStream = Nothing
            Dim sr As StreamReader = Nothing
            Try 
                ' FileMode.Open throws FileNotFoundException for a missing file; access is
                ' read-only.
                file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                sr = New StreamReader(file)
                Dim xmlString As String = sr.ReadToEnd
                sr.Close
                file.Close
                ' Delegates to Deserialize(String), so parse errors propagate from there.
                Return TypeGDSGeldbetrag.Deserialize(xmlString)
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
