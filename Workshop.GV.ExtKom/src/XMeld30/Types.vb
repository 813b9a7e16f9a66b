' Four XmlSerializer-mapped classes describe one XML record: typeNachweisdaten holds a date, a
' text and a typeNachweisdatenBehoerdeoderaktenzeichen holder, and that holder carries one of two
' alternative child classes, one with two string fields and one with a single string field. Every
' class repeats the same helper set around its own lazily built shared serializer. Serialize turns
' an instance into a string through an in-memory XmlWriter, Deserialize parses a string or a
' stream, and SaveToFile and LoadFromFile route through those string methods. Shorter overloads
' supply UTF-8 and delegate to the encoding-taking ones, while the Boolean overloads catch any
' exception and hand it back through a ByRef parameter instead of throwing. Because each class
' caches its own serializer, any of the four can also be written or read as a standalone root
' document.
Option Strict Off
Option Explicit On

Imports System
Imports System.Diagnostics
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO
Imports System.Text
Imports System.ComponentModel

Namespace XMeld30
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.Nachweisdaten", [Namespace]:="http://www.osci.de/xmeld30")>  _
    Public Class typeNachweisdaten
        
        ''' <summary>
        ''' Mapped as an xs:date element, so only the calendar day is written and any time-of-day
        ''' part of the Date is dropped; after a read it comes back as midnight. Date is a value
        ''' type, so the element is written even when it was never set, carrying the default Date
        ''' value.
        ''' </summary>
        Private mdatum As Date
        
        ''' <summary>
        ''' A Nothing value leaves the element out of the written XML, and an absent element leaves
        ''' the property Nothing after a read.
        ''' </summary>
        Private mdokumentbeschreibung As String
        
        ''' <summary>
        ''' Starts as an empty holder, so a new record already has an object to fill. Its Item is
        ''' still Nothing, so a fresh record writes an empty holder element rather than omitting it.
        ''' </summary>
        Private mbehoerdeoderaktenzeichen As typeNachweisdatenBehoerdeoderaktenzeichen = New typeNachweisdatenBehoerdeoderaktenzeichen
        
        ''' <summary>
        ''' One cache per class, shared by all instances; it is filled by the Serializer property on
        ''' first use and never reset.
        ''' </summary>
        Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
        Public Property datum() As Date
            Get
                Return Me.mdatum
            End Get
            Set
                Me.mdatum = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property dokumentbeschreibung() As String
            Get
                Return Me.mdokumentbeschreibung
            End Get
            Set
                Me.mdokumentbeschreibung = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property behoerdeoderaktenzeichen() As typeNachweisdatenBehoerdeoderaktenzeichen
            Get
                Return Me.mbehoerdeoderaktenzeichen
            End Get
            Set
                ' Assigning Nothing here drops the holder element from the output entirely, which
                ' differs from the default empty holder set by the field initializer.
                Me.mbehoerdeoderaktenzeichen = value
            End Set
        End Property
        
        ''' <summary>
        ''' Builds the XmlSerializer for this type through XmlSerializerFactory on first access and
        ''' returns that same instance to every later Serialize and Deserialize call. Building a
        ''' serializer is costly, so the cache keeps the cost to the first call.
        ''' </summary>
        Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
            Get
                If (sSerializer Is Nothing) Then
                    sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typeNachweisdaten))
                End If
                Return sSerializer
            End Get
        End Property
        
#Region "Serialize/Deserialize"
        
        '''<summary>
        '''Serializes current typeNachweisdaten object into an XML document
        '''</summary>
        '''<returns>string XML value</returns>
        Public Overridable Function Serialize(ByVal encoding As System.Text.Encoding) As String
            ' Both objects are declared before the Try so that the Finally can dispose whichever
            ' of them was created when a later step throws.
            Dim sr As IO.StreamReader = Nothing
            Dim ms As IO.MemoryStream = Nothing
            Try
                ' The document is written into memory first, because the string result can only be
                ' read back after writing has finished.
                ms = New IO.MemoryStream
                Dim writerSettings As New XmlWriterSettings
                ' The chosen encoding determines both the encoding name in the XML declaration and
                ' the bytes put into the stream. The reader below decodes with the same encoding,
                ' so the round trip matches.
                writerSettings.Encoding = encoding
                Dim writer As XmlWriter = XmlWriter.Create(ms, writerSettings)
                Serializer.Serialize(writer, Me)
                ' Rewinds the stream. After writing, the position sits at the end, so without this
                ' seek ReadToEnd would return an empty string.
                ms.Seek(0, IO.SeekOrigin.Begin)
                sr = New System.IO.StreamReader(ms, encoding)
                ' StreamReader consumes a leading byte-order mark when the encoding wrote one, so
                ' the returned string starts at the XML declaration.
                Return sr.ReadToEnd
            Finally
                ' Disposing the reader also closes the memory stream beneath it. Disposing ms
                ' afterwards is a repeated Dispose, which streams accept without error.
                If (Not (sr) Is Nothing) Then
                    sr.Dispose()
                End If
                If (Not (ms) Is Nothing) Then
                    ms.Dispose()
                End If
            End Try
        End Function
        
        Public Overridable Function Serialize() As String
            ' UTF-8 is the default encoding for every string and file helper in these classes.
            Return Me.Serialize(Encoding.UTF8)
        End Function
        
        '''<summary>
        '''Deserializes workflow markup into an typeNachweisdaten object
        '''</summary>
        '''<param name="input">string workflow markup to deserialize</param>
        '''<param name="obj">Output typeNachweisdaten object</param>
        '''<param name="exception">output Exception value if deserialize failed</param>
        '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeNachweisdaten, ByRef exception As System.Exception) As Boolean
            ' Both outputs are reset first. On failure the caller therefore sees obj as Nothing
            ' and the exception set, and on success the exception stays Nothing.
            exception = Nothing
            obj = Nothing
            Try
                ' Every exception raised while parsing or mapping is caught below and turned into
                ' False, including the ArgumentNullException that StringReader throws when input
                ' is Nothing.
                obj = Deserialize(input)
                Return True
            Catch ex As System.Exception
                exception = ex
                Return False
            End Try
        End Function
        
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeNachweisdaten) As Boolean
            ' Discards the exception, so callers of this overload learn only whether parsing
            ' succeeded.
            Dim exception As System.Exception = Nothing
            Return Deserialize(input, obj, exception)
        End Function
        
        ''' <summary>
        ''' This is the throwing variant. XmlSerializer reports malformed XML or unexpected elements
        ''' as an InvalidOperationException whose inner exception holds the detail.
        ''' </summary>
        Public Shared Function Deserialize(ByVal input As String) As typeNachweisdaten
            Dim sr As System.IO.StringReader = Nothing
            Try
                sr = New System.IO.StringReader(input)
                ' The XmlReader reads already-decoded text from the StringReader, so the encoding
                ' named in the XML declaration is not used for decoding here.
                Return CType(Serializer.Deserialize(XmlReader.Create(sr)), typeNachweisdaten)
            Finally
                If (Not (sr) Is Nothing) Then
                    sr.Dispose()
                End If
            End Try
        End Function
        
        Public Shared Function Deserialize(ByVal s As System.IO.Stream) As typeNachweisdaten
            ' The stream is read from its current position and is not closed here; the caller
            ' keeps ownership of it and must dispose it.
            Return CType(Serializer.Deserialize(s), typeNachweisdaten)
        End Function
        
        '''<summary>
        '''Serializes current typeNachweisdaten object into file
        '''</summary>
        '''<param name="fileName">full path of outupt xml file</param>
        '''<param name="exception">output Exception value if failed</param>
        '''<returns>true if can serialize and save into file; otherwise, false</returns>
        Public Overridable Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
            ' Mirrors the Deserialize wrapper. The exception output is cleared first and set only
            ' when the throwing SaveToFile below fails.
            exception = Nothing
            Try
                ' Resolves to the Sub overload that takes the same file name and encoding without
                ' the ByRef parameter, so the write itself happens there.
                SaveToFile(fileName, encoding)
                Return True
            Catch ex As System.Exception
                exception = ex
                Return False
            End Try
        End Function
        
        Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
            ' Fixes the encoding at UTF-8 and still reports failure through the ByRef exception
            ' instead of throwing.
            Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
        End Function
        
        Public Overridable Sub SaveToFile(ByVal fileName As String)
            ' Throwing form with UTF-8: errors from serialization or file access reach the caller
            ' unchanged.
            SaveToFile(fileName, System.Text.Encoding.UTF8)
        End Sub
        
        Public Overridable Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
            Dim sw As System.IO.StreamWriter = Nothing
            Try
                ' The XML is built before the file is opened, so a serialization error leaves any
                ' existing file untouched.
                Dim xml As String = Serialize(encoding)
                ' Passing False for append overwrites an existing file instead of extending it.
                ' The file bytes use the same encoding that the XML declaration names.
                sw = New System.IO.StreamWriter(fileName, False, encoding)
                ' WriteLine adds a line terminator after the document, so the file ends with one
                ' more newline than the string returned by Serialize.
                sw.WriteLine(xml)
                ' Close flushes the buffered text to disk. The Dispose in the Finally then only
                ' matters when an exception skipped this line.
                sw.Close()
            Finally
                If (Not (sw) Is Nothing) Then
                    sw.Dispose()
                End If
            End Try
        End Sub
        
        '''<summary>
        '''Deserializes xml markup from file into an typeNachweisdaten object
        '''</summary>
        '''<param name="fileName">string xml file to load and deserialize</param>
        '''<param name="obj">Output typeNachweisdaten object</param>
        '''<param name="exception">output Exception value if deserialize failed</param>
        '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
        Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As typeNachweisdaten, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            ' Resetting obj means a failed load never leaves behind an object from an earlier call
            ' that reused the same variable.
            obj = Nothing
            Try
                ' A missing file, an unreadable file and invalid XML all end in the Catch below,
                ' returning False with the exception stored.
                obj = LoadFromFile(fileName, encoding)
                Return True
            Catch ex As System.Exception
                exception = ex
                Return False
            End Try
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeNachweisdaten, ByRef exception As System.Exception) As Boolean
            ' Each shorter LoadFromFile overload either fills in UTF-8 or drops the exception
            ' output, and the chain always ends at the encoding-taking function below.
            Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeNachweisdaten) As Boolean
            Dim exception As System.Exception = Nothing
            Return LoadFromFile(fileName, obj, exception)
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String) As typeNachweisdaten
            ' Throwing form with UTF-8 decoding.
            Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As typeNachweisdaten
            Dim fs As System.IO.FileStream = Nothing
            Dim sr As System.IO.StreamReader = Nothing
            Try
                ' FileMode.Open requires the file to exist, otherwise FileNotFoundException is
                ' thrown before anything is read. Read-only access does not block other readers
                ' from opening the same file for reading.
                fs = New System.IO.FileStream(fileName, FileMode.Open, FileAccess.Read)
                ' The given encoding decides how the bytes become text, but a byte-order mark at
                ' the start of the file still wins, because StreamReader detects one by default.
                sr = New System.IO.StreamReader(fs, encoding)
                'NOTE: cannot use Deserialize(s) because this would close the xmlserializer somehow
                Dim xml As String = sr.ReadToEnd
                ' Both the reader and the file are closed before parsing starts, so the file
                ' handle is released before the XML is mapped.
                sr.Close()
                fs.Close()
                ' Parsing runs on the decoded string through the string overload, so the file's
                ' own XML declaration does not change how the text was decoded.
                Return Deserialize(xml)
            Finally
                ' These checks cover failure paths, for example the StreamReader constructor
                ' throwing after the FileStream opened. On success both objects are already
                ' closed, and the repeated Dispose calls have no effect.
                If (Not (fs) Is Nothing) Then
                    fs.Dispose()
                End If
                If (Not (sr) Is Nothing) Then
                    sr.Dispose()
                End If
            End Try
        End Function
#End Region
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.osci.de/xmeld30")>  _
    Public Class typeNachweisdatenBehoerdeoderaktenzeichen
        
        ''' <summary>
        ''' Holds exactly one of two alternatives. When writing, the runtime type of the value
        ''' chooses the element name; when reading, the element name chooses which class is created.
        ''' </summary>
        Private mitem As Object
        
        ''' <summary>
        ''' Separate from the record's cache, because XmlSerializer instances are bound to a single
        ''' root type.
        ''' </summary>
        Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("behoerdeaktenzeichen.getrennt", GetType(typeNachweisdatenBehoerdeoderaktenzeichenBehoerdeaktenzeichengetrennt)),  _
         System.Xml.Serialization.XmlElementAttribute("behoerdeaktenzeichen.konkateniert", GetType(typeNachweisdatenBehoerdeoderaktenzeichenBehoerdeaktenzeichenkonkateniert))>  _
        Public Property Item() As Object
            Get
                Return Me.mitem
            End Get
            Set
                ' Only instances of the two mapped classes can be written; any other object makes
                ' Serialize throw an InvalidOperationException. For example, assigning a
                ' typeNachweisdatenBehoerdeoderaktenzeichenBehoerdeaktenzeichengetrennt instance
                ' produces a child element named behoerdeaktenzeichen.getrennt, and Nothing writes
                ' no child at all.
                Me.mitem = value
            End Set
        End Property
        
        ''' <summary>
        ''' Same lazy pattern as in typeNachweisdaten. This serializer lets the holder be written or
        ''' read as its own root document, independent of the record that normally contains it.
        ''' </summary>
        Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
            Get
                If (sSerializer Is Nothing) Then
                    sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typeNachweisdatenBehoerdeoderaktenzeichen))
                End If
                Return sSerializer
            End Get
        End Property
        
#Region "Serialize/Deserialize"
        
        '''<summary>
        '''Serializes current typeNachweisdatenBehoerdeoderaktenzeichen object into an XML document
        '''</summary>
        '''<returns>string XML value</returns>
        Public Overridable Function Serialize(ByVal encoding As System.Text.Encoding) As String
            Dim sr As IO.StreamReader = Nothing
            Dim ms As IO.MemoryStream = Nothing
            Try
                ' The buffer is sized by the written content, so no length has to be known in
                ' advance.
                ms = New IO.MemoryStream
                Dim writerSettings As New XmlWriterSettings
                writerSettings.Encoding = encoding
                Dim writer As XmlWriter = XmlWriter.Create(ms, writerSettings)
                ' The alternative inside Item is written as the holder's single child element,
                ' named after its runtime type.
                Serializer.Serialize(writer, Me)
                ' Without rewinding to the start, the following ReadToEnd would see no data.
                ms.Seek(0, IO.SeekOrigin.Begin)
                sr = New System.IO.StreamReader(ms, encoding)
                ' The result is a .NET string, but its XML declaration still names the encoding
                ' passed in.
                Return sr.ReadToEnd
            Finally
                If (Not (sr) Is Nothing) Then
                    sr.Dispose()
                End If
                If (Not (ms) Is Nothing) Then
                    ms.Dispose()
                End If
            End Try
        End Function
        
        Public Overridable Function Serialize() As String
            ' Parameterless shortcut that serializes with UTF-8.
            Return Me.Serialize(Encoding.UTF8)
        End Function
        
        '''<summary>
        '''Deserializes workflow markup into an typeNachweisdatenBehoerdeoderaktenzeichen object
        '''</summary>
        '''<param name="input">string workflow markup to deserialize</param>
        '''<param name="obj">Output typeNachweisdatenBehoerdeoderaktenzeichen object</param>
        '''<param name="exception">output Exception value if deserialize failed</param>
        '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeNachweisdatenBehoerdeoderaktenzeichen, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            ' Clearing obj first ensures that a False result always comes with Nothing in obj.
            obj = Nothing
            Try
                ' Input whose child element matches neither alternative name fails here and
                ' becomes a False result.
                obj = Deserialize(input)
                Return True
            Catch ex As System.Exception
                exception = ex
                Return False
            End Try
        End Function
        
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeNachweisdatenBehoerdeoderaktenzeichen) As Boolean
            ' Convenience form that keeps only the Boolean outcome.
            Dim exception As System.Exception = Nothing
            Return Deserialize(input, obj, exception)
        End Function
        
        Public Shared Function Deserialize(ByVal input As String) As typeNachweisdatenBehoerdeoderaktenzeichen
            Dim sr As System.IO.StringReader = Nothing
            Try
                sr = New System.IO.StringReader(input)
                ' An empty input string has no root element, so XmlSerializer throws, and the
                ' ByRef wrappers turn that into False.
                Return CType(Serializer.Deserialize(XmlReader.Create(sr)), typeNachweisdatenBehoerdeoderaktenzeichen)
            Finally
                If (Not (sr) Is Nothing) Then
                    sr.Dispose()
                End If
            End Try
        End Function
        
        Public Shared Function Deserialize(ByVal s As System.IO.Stream) As typeNachweisdatenBehoerdeoderaktenzeichen
            ' Unlike the string overload, the XmlReader used here can pick up the encoding from
            ' the stream's declaration or byte-order mark. The stream stays open for the caller.
            Return CType(Serializer.Deserialize(s), typeNachweisdatenBehoerdeoderaktenzeichen)
        End Function
        
        '''<summary>
        '''Serializes current typeNachweisdatenBehoerdeoderaktenzeichen object into file
        '''</summary>
        '''<param name="fileName">full path of outupt xml file</param>
        '''<param name="exception">output Exception value if failed</param>
        '''<returns>true if can serialize and save into file; otherwise, false</returns>
        Public Overridable Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
            ' Clears the exception first, so a True result always leaves it Nothing.
            exception = Nothing
            Try
                SaveToFile(fileName, encoding)
                Return True
            Catch ex As System.Exception
                exception = ex
                Return False
            End Try
        End Function
        
        Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
            Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
        End Function
        
        Public Overridable Sub SaveToFile(ByVal fileName As String)
            SaveToFile(fileName, System.Text.Encoding.UTF8)
        End Sub
        
        Public Overridable Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
            Dim sw As System.IO.StreamWriter = Nothing
            Try
                ' Serializing before the StreamWriter is created keeps a failed Serialize, such as
                ' an unmapped Item type, from truncating the target file.
                Dim xml As String = Serialize(encoding)
                sw = New System.IO.StreamWriter(fileName, False, encoding)
                ' The written text is the Serialize output followed by a newline.
                sw.WriteLine(xml)
                ' Closing here makes the content reach disk before the method returns normally.
                sw.Close()
            Finally
                If (Not (sw) Is Nothing) Then
                    sw.Dispose()
                End If
            End Try
        End Sub
        
        '''<summary>
        '''Deserializes xml markup from file into an typeNachweisdatenBehoerdeoderaktenzeichen object
        '''</summary>
        '''<param name="fileName">string xml file to load and deserialize</param>
        '''<param name="obj">Output typeNachweisdatenBehoerdeoderaktenzeichen object</param>
        '''<param name="exception">output Exception value if deserialize failed</param>
        '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
        Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As typeNachweisdatenBehoerdeoderaktenzeichen, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            ' Same reset as in the string wrappers, so obj never keeps a value from an earlier
            ' call.
            obj = Nothing
            Try
                ' The file path and encoding pass unchanged to the throwing LoadFromFile.
                obj = LoadFromFile(fileName, encoding)
                Return True
            Catch ex As System.Exception
                exception = ex
                Return False
            End Try
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeNachweisdatenBehoerdeoderaktenzeichen, ByRef exception As System.Exception) As Boolean
            ' Fills in UTF-8 and keeps the exception output.
            Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeNachweisdatenBehoerdeoderaktenzeichen) As Boolean
            ' Drops the exception and reports only the Boolean outcome.
            Dim exception As System.Exception = Nothing
            Return LoadFromFile(fileName, obj, exception)
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String) As typeNachweisdatenBehoerdeoderaktenzeichen
            ' Throwing form that decodes the file as UTF-8.
            Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As typeNachweisdatenBehoerdeoderaktenzeichen
            Dim fs As System.IO.FileStream = Nothing
            Dim sr As System.IO.StreamReader = Nothing
            Try
                ' Fails with FileNotFoundException when the path does not exist, before any
                ' parsing starts.
                fs = New System.IO.FileStream(fileName, FileMode.Open, FileAccess.Read)
                sr = New System.IO.StreamReader(fs, encoding)
                'NOTE: cannot use Deserialize(s) because this would close the xmlserializer somehow
                Dim xml As String = sr.ReadToEnd
                sr.Close()
                fs.Close()
                ' Same decoding rule as above: the string is already text, so the declaration's
                ' encoding attribute is not used.
                Return Deserialize(xml)
            Finally
                ' Releases the file even when reading or decoding threw before the explicit Close
                ' calls.
                If (Not (fs) Is Nothing) Then
                    fs.Dispose()
                End If
                If (Not (sr) Is Nothing) Then
                    sr.Dispose()
                End If
            End Try
        End Function
#End Region
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.osci.de/xmeld30")>  _
    Public Class typeNachweisdatenBehoerdeoderaktenzeichenBehoerdeaktenzeichengetrennt
        
        ''' <summary>
        ''' Written as the behoerde child element; Nothing leaves that element out.
        ''' </summary>
        Private mbehoerde As String
        
        ''' <summary>
        ''' Written as the aktenzeichen child element; Nothing leaves that element out.
        ''' </summary>
        Private maktenzeichen As String
        
        ''' <summary>
        ''' Own cache for this alternative, used when it is serialized on its own rather than inside
        ''' the holder.
        ''' </summary>
        Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
        
        '''<remarks/>
        Public Property behoerde() As String
            Get
                Return Me.mbehoerde
            End Get
            Set
                Me.mbehoerde = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property aktenzeichen() As String
            Get
                Return Me.maktenzeichen
            End Get
            Set
                Me.maktenzeichen = value
            End Set
        End Property
        
        ''' <summary>
        ''' Creates the serializer once per process for this type and reuses it afterwards. When
        ''' this class is written inside the holder, the holder's serializer handles it and this
        ''' cache is not touched.
        ''' </summary>
        Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
            Get
                If (sSerializer Is Nothing) Then
                    sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typeNachweisdatenBehoerdeoderaktenzeichenBehoerdeaktenzeichengetrennt))
                End If
                Return sSerializer
            End Get
        End Property
        
#Region "Serialize/Deserialize"
        
        '''<summary>
        '''Serializes current typeNachweisdatenBehoerdeoderaktenzeichenBehoerdeaktenzeichengetrennt object into an XML document
        '''</summary>
        '''<returns>string XML value</returns>
        Public Overridable Function Serialize(ByVal encoding As System.Text.Encoding) As String
            Dim sr As IO.StreamReader = Nothing
            Dim ms As IO.MemoryStream = Nothing
            Try
                ' The in-memory buffer collects the encoded bytes before they are turned back into
                ' a string.
                ms = New IO.MemoryStream
                Dim writerSettings As New XmlWriterSettings
                ' Determines the encoding named in the declaration; the StreamReader below must
                ' use the same one.
                writerSettings.Encoding = encoding
                Dim writer As XmlWriter = XmlWriter.Create(ms, writerSettings)
                ' Both string fields are written as child elements, and Nothing values are
                ' skipped.
                Serializer.Serialize(writer, Me)
                ' Rewinds to the first byte so the whole document can be read back.
                ms.Seek(0, IO.SeekOrigin.Begin)
                sr = New System.IO.StreamReader(ms, encoding)
                Return sr.ReadToEnd
            Finally
                If (Not (sr) Is Nothing) Then
                    sr.Dispose()
                End If
                If (Not (ms) Is Nothing) Then
                    ms.Dispose()
                End If
            End Try
        End Function
        
        Public Overridable Function Serialize() As String
            ' Uses UTF-8, matching the default of the file helpers.
            Return Me.Serialize(Encoding.UTF8)
        End Function
        
        '''<summary>
        '''Deserializes workflow markup into an typeNachweisdatenBehoerdeoderaktenzeichenBehoerdeaktenzeichengetrennt object
        '''</summary>
        '''<param name="input">string workflow markup to deserialize</param>
        '''<param name="obj">Output typeNachweisdatenBehoerdeoderaktenzeichenBehoerdeaktenzeichengetrennt object</param>
        '''<param name="exception">output Exception value if deserialize failed</param>
        '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeNachweisdatenBehoerdeoderaktenzeichenBehoerdeaktenzeichengetrennt, ByRef exception As System.Exception) As Boolean
            ' Initial state of both outputs before parsing is attempted.
            exception = Nothing
            obj = Nothing
            Try
                ' Any failure lands in the Catch below, and obj stays Nothing.
                obj = Deserialize(input)
                Return True
            Catch ex As System.Exception
                exception = ex
                Return False
            End Try
        End Function
        
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeNachweisdatenBehoerdeoderaktenzeichenBehoerdeaktenzeichengetrennt) As Boolean
            ' Exception detail is discarded; only the Boolean reports the outcome.
            Dim exception As System.Exception = Nothing
            Return Deserialize(input, obj, exception)
        End Function
        
        Public Shared Function Deserialize(ByVal input As String) As typeNachweisdatenBehoerdeoderaktenzeichenBehoerdeaktenzeichengetrennt
            Dim sr As System.IO.StringReader = Nothing
            Try
                sr = New System.IO.StringReader(input)
                ' Missing child elements are not an error: the matching properties simply stay
                ' Nothing.
                Return CType(Serializer.Deserialize(XmlReader.Create(sr)), typeNachweisdatenBehoerdeoderaktenzeichenBehoerdeaktenzeichengetrennt)
            Finally
                If (Not (sr) Is Nothing) Then
                    sr.Dispose()
                End If
            End Try
        End Function
        
        Public Shared Function Deserialize(ByVal s As System.IO.Stream) As typeNachweisdatenBehoerdeoderaktenzeichenBehoerdeaktenzeichengetrennt
            ' The caller owns the stream and must close it.
            Return CType(Serializer.Deserialize(s), typeNachweisdatenBehoerdeoderaktenzeichenBehoerdeaktenzeichengetrennt)
        End Function
        
        '''<summary>
        '''Serializes current typeNachweisdatenBehoerdeoderaktenzeichenBehoerdeaktenzeichengetrennt object into file
        '''</summary>
        '''<param name="fileName">full path of outupt xml file</param>
        '''<param name="exception">output Exception value if failed</param>
        '''<returns>true if can serialize and save into file; otherwise, false</returns>
        Public Overridable Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
            ' The outcome is reported through the return value and the exception output only.
            exception = Nothing
            Try
                SaveToFile(fileName, encoding)
                Return True
            Catch ex As System.Exception
                exception = ex
                Return False
            End Try
        End Function
        
        Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
            Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
        End Function
        
        Public Overridable Sub SaveToFile(ByVal fileName As String)
            SaveToFile(fileName, System.Text.Encoding.UTF8)
        End Sub
        
        Public Overridable Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
            Dim sw As System.IO.StreamWriter = Nothing
            Try
                ' Built in memory first, so the file is opened only once the XML exists.
                Dim xml As String = Serialize(encoding)
                ' Replaces any existing file content.
                sw = New System.IO.StreamWriter(fileName, False, encoding)
                ' Adds one trailing newline after the XML text.
                sw.WriteLine(xml)
                sw.Close()
            Finally
                If (Not (sw) Is Nothing) Then
                    sw.Dispose()
                End If
            End Try
        End Sub
        
        '''<summary>
        '''Deserializes xml markup from file into an typeNachweisdatenBehoerdeoderaktenzeichenBehoerdeaktenzeichengetrennt object
        '''</summary>
        '''<param name="fileName">string xml file to load and deserialize</param>
        '''<param name="obj">Output typeNachweisdatenBehoerdeoderaktenzeichenBehoerdeaktenzeichengetrennt object</param>
        '''<param name="exception">output Exception value if deserialize failed</param>
        '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
        Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As typeNachweisdatenBehoerdeoderaktenzeichenBehoerdeaktenzeichengetrennt, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            ' A failed load leaves obj as Nothing.
            obj = Nothing
            Try
                ' Delegates to the throwing overload and catches whatever it raises.
                obj = LoadFromFile(fileName, encoding)
                Return True
            Catch ex As System.Exception
                exception = ex
                Return False
            End Try
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeNachweisdatenBehoerdeoderaktenzeichenBehoerdeaktenzeichengetrennt, ByRef exception As System.Exception) As Boolean
            ' Defaults the decoding to UTF-8.
            Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeNachweisdatenBehoerdeoderaktenzeichenBehoerdeaktenzeichengetrennt) As Boolean
            ' Keeps only the Boolean result.
            Dim exception As System.Exception = Nothing
            Return LoadFromFile(fileName, obj, exception)
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String) As typeNachweisdatenBehoerdeoderaktenzeichenBehoerdeaktenzeichengetrennt
            ' UTF-8 throwing form.
            Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As typeNachweisdatenBehoerdeoderaktenzeichenBehoerdeaktenzeichengetrennt
            Dim fs As System.IO.FileStream = Nothing
            Dim sr As System.IO.StreamReader = Nothing
            Try
                ' The file must already exist; it is opened for reading only.
                fs = New System.IO.FileStream(fileName, FileMode.Open, FileAccess.Read)
                sr = New System.IO.StreamReader(fs, encoding)
                'NOTE: cannot use Deserialize(s) because this would close the xmlserializer somehow
                Dim xml As String = sr.ReadToEnd
                sr.Close()
                fs.Close()
                ' Runs the decoded text through the string overload of Deserialize.
                Return Deserialize(xml)
            Finally
                ' Cleanup for paths where an exception skipped the explicit Close calls.
                If (Not (fs) Is Nothing) Then
                    fs.Dispose()
                End If
                If (Not (sr) Is Nothing) Then
                    sr.Dispose()
                End If
            End Try
        End Function
#End Region
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.osci.de/xmeld30")>  _
    Public Class typeNachweisdatenBehoerdeoderaktenzeichenBehoerdeaktenzeichenkonkateniert
        
        ''' <summary>
        ''' The single field of this alternative, written as the behoerdeaktenzeichen child element;
        ''' Nothing leaves that element out, and the alternative then serializes as an empty
        ''' element.
        ''' </summary>
        Private mbehoerdeaktenzeichen As String
        
        ''' <summary>
        ''' Per-class serializer cache, filled on first use.
        ''' </summary>
        Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
        
        '''<remarks/>
        Public Property behoerdeaktenzeichen() As String
            Get
                Return Me.mbehoerdeaktenzeichen
            End Get
            Set
                Me.mbehoerdeaktenzeichen = value
            End Set
        End Property
        
        ''' <summary>
        ''' Lazily creates and then reuses the serializer for this type, following the same pattern
        ''' as the other three classes.
        ''' </summary>
        Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
            Get
                If (sSerializer Is Nothing) Then
                    sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typeNachweisdatenBehoerdeoderaktenzeichenBehoerdeaktenzeichenkonkateniert))
                End If
                Return sSerializer
            End Get
        End Property
        
#Region "Serialize/Deserialize"
        
        '''<summary>
        '''Serializes current typeNachweisdatenBehoerdeoderaktenzeichenBehoerdeaktenzeichenkonkateniert object into an XML document
        '''</summary>
        '''<returns>string XML value</returns>
        Public Overridable Function Serialize(ByVal encoding As System.Text.Encoding) As String
            Dim sr As IO.StreamReader = Nothing
            Dim ms As IO.MemoryStream = Nothing
            Try
                ' Collects the encoded output in memory.
                ms = New IO.MemoryStream
                Dim writerSettings As New XmlWriterSettings
                writerSettings.Encoding = encoding
                ' The XmlWriter writes into the memory stream using the chosen encoding.
                Dim writer As XmlWriter = XmlWriter.Create(ms, writerSettings)
                Serializer.Serialize(writer, Me)
                ' Rewinding is required; otherwise the read below starts at the end and returns
                ' nothing.
                ms.Seek(0, IO.SeekOrigin.Begin)
                sr = New System.IO.StreamReader(ms, encoding)
                ' Returns the whole document, beginning with its declaration.
                Return sr.ReadToEnd
            Finally
                If (Not (sr) Is Nothing) Then
                    sr.Dispose()
                End If
                If (Not (ms) Is Nothing) Then
                    ms.Dispose()
                End If
            End Try
        End Function
        
        Public Overridable Function Serialize() As String
            ' UTF-8 default.
            Return Me.Serialize(Encoding.UTF8)
        End Function
        
        '''<summary>
        '''Deserializes workflow markup into an typeNachweisdatenBehoerdeoderaktenzeichenBehoerdeaktenzeichenkonkateniert object
        '''</summary>
        '''<param name="input">string workflow markup to deserialize</param>
        '''<param name="obj">Output typeNachweisdatenBehoerdeoderaktenzeichenBehoerdeaktenzeichenkonkateniert object</param>
        '''<param name="exception">output Exception value if deserialize failed</param>
        '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeNachweisdatenBehoerdeoderaktenzeichenBehoerdeaktenzeichenkonkateniert, ByRef exception As System.Exception) As Boolean
            ' Both outputs are cleared before the attempt.
            exception = Nothing
            obj = Nothing
            Try
                ' Any parse or mapping error turns into a False result with the exception kept.
                obj = Deserialize(input)
                Return True
            Catch ex As System.Exception
                exception = ex
                Return False
            End Try
        End Function
        
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeNachweisdatenBehoerdeoderaktenzeichenBehoerdeaktenzeichenkonkateniert) As Boolean
            ' Boolean-only form.
            Dim exception As System.Exception = Nothing
            Return Deserialize(input, obj, exception)
        End Function
        
        Public Shared Function Deserialize(ByVal input As String) As typeNachweisdatenBehoerdeoderaktenzeichenBehoerdeaktenzeichenkonkateniert
            Dim sr As System.IO.StringReader = Nothing
            Try
                sr = New System.IO.StringReader(input)
                ' A root element with the wrong name or namespace makes XmlSerializer throw here.
                Return CType(Serializer.Deserialize(XmlReader.Create(sr)), typeNachweisdatenBehoerdeoderaktenzeichenBehoerdeaktenzeichenkonkateniert)
            Finally
                If (Not (sr) Is Nothing) Then
                    sr.Dispose()
                End If
            End Try
        End Function
        
        Public Shared Function Deserialize(ByVal s As System.IO.Stream) As typeNachweisdatenBehoerdeoderaktenzeichenBehoerdeaktenzeichenkonkateniert
            ' Reads from the stream's current position and leaves the stream open.
            Return CType(Serializer.Deserialize(s), typeNachweisdatenBehoerdeoderaktenzeichenBehoerdeaktenzeichenkonkateniert)
        End Function
        
        '''<summary>
        '''Serializes current typeNachweisdatenBehoerdeoderaktenzeichenBehoerdeaktenzeichenkonkateniert object into file
        '''</summary>
        '''<param name="fileName">full path of outupt xml file</param>
        '''<param name="exception">output Exception value if failed</param>
        '''<returns>true if can serialize and save into file; otherwise, false</returns>
        Public Overridable Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
            ' The exception output stays Nothing unless the save throws.
            exception = Nothing
            Try
                SaveToFile(fileName, encoding)
                Return True
            Catch ex As System.Exception
                exception = ex
                Return False
            End Try
        End Function
        
        Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
            Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
        End Function
        
        Public Overridable Sub SaveToFile(ByVal fileName As String)
            SaveToFile(fileName, System.Text.Encoding.UTF8)
        End Sub
        
        Public Overridable Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
            Dim sw As System.IO.StreamWriter = Nothing
            Try
                ' Serializing first protects an existing file from being truncated when
                ' serialization fails.
                Dim xml As String = Serialize(encoding)
                ' Overwrites rather than appends, using the same encoding as the declaration.
                sw = New System.IO.StreamWriter(fileName, False, encoding)
                ' The file gains one trailing line terminator after the XML.
                sw.WriteLine(xml)
                ' Flushes and closes the file on the normal path.
                sw.Close()
            Finally
                If (Not (sw) Is Nothing) Then
                    sw.Dispose()
                End If
            End Try
        End Sub
        
        '''<summary>
        '''Deserializes xml markup from file into an typeNachweisdatenBehoerdeoderaktenzeichenBehoerdeaktenzeichenkonkateniert object
        '''</summary>
        '''<param name="fileName">string xml file to load and deserialize</param>
        '''<param name="obj">Output typeNachweisdatenBehoerdeoderaktenzeichenBehoerdeaktenzeichenkonkateniert object</param>
        '''<param name="exception">output Exception value if deserialize failed</param>
        '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
        Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As typeNachweisdatenBehoerdeoderaktenzeichenBehoerdeaktenzeichenkonkateniert, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            ' A failed load never leaves a stale obj behind.
            obj = Nothing
            Try
                ' Delegates to the throwing overload with the same path and encoding.
                obj = LoadFromFile(fileName, encoding)
                Return True
            Catch ex As System.Exception
                exception = ex
                Return False
            End Try
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeNachweisdatenBehoerdeoderaktenzeichenBehoerdeaktenzeichenkonkateniert, ByRef exception As System.Exception) As Boolean
            ' Defaults to UTF-8 and keeps the exception output.
            Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeNachweisdatenBehoerdeoderaktenzeichenBehoerdeaktenzeichenkonkateniert) As Boolean
            ' Boolean-only form.
            Dim exception As System.Exception = Nothing
            Return LoadFromFile(fileName, obj, exception)
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String) As typeNachweisdatenBehoerdeoderaktenzeichenBehoerdeaktenzeichenkonkateniert
            ' Throwing form with UTF-8.
            Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As typeNachweisdatenBehoerdeoderaktenzeichenBehoerdeaktenzeichenkonkateniert
            Dim fs As System.IO.FileStream = Nothing
            Dim sr As System.IO.StreamReader = Nothing
            Try
                ' A missing file raises FileNotFoundException here.
                fs = New System.IO.FileStream(fileName, FileMode.Open, FileAccess.Read)
                sr = New System.IO.StreamReader(fs, encoding)
                'NOTE: cannot use Deserialize(s) because this would close the xmlserializer somehow
                Dim xml As String = sr.ReadToEnd
                sr.Close()
                fs.Close()
                ' Parses the decoded text through the string Deserialize.
                Return Deserialize(xml)
            Finally
                ' On the normal path both objects are already closed, so these Dispose calls only
                ' release resources left open after an exception.
                If (Not (fs) Is Nothing) Then
                    fs.Dispose()
                End If
                If (Not (sr) Is Nothing) Then
                    sr.Dispose()
                End If
            End Try
        End Function
#End Region
    End Class
End Namespace
