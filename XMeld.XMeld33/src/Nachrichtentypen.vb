'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.osci.de/xmeld33")> _
Public Class typePersonensucheAuswahldatenGeburtsortGeburtsortausland

    ''' <summary>
    ''' Holds the state code for a birthplace abroad. ShouldSerializegeburtsortStaat checks this
    ''' field, and the geburtsortStaat element is written only when the field is set.
    ''' </summary>
    Private mgeburtsortStaat As CodeGebiet

    ''' <summary>
    ''' Free-text name of the birthplace abroad. On output, Nothing and an empty string are both
    ''' treated as absent.
    ''' </summary>
    Private mgeburtsort As String

    '''<remarks/>
    Public Property geburtsortStaat() As CodeGebiet
        Get
            Return Me.mgeburtsortStaat
        End Get
        Set(ByVal value As CodeGebiet)
            Me.mgeburtsortStaat = value
        End Set
    End Property

    '''<remarks/>
    Public Property geburtsort() As String
        Get
            Return Me.mgeburtsort
        End Get
        Set(ByVal value As String)
            Me.mgeburtsort = value
        End Set
    End Property

#Region "Serialize/Deserialize"
    ''' <remarks/>
    Public Overridable Function ShouldSerializegeburtsortStaat() As Boolean
        ' XmlSerializer finds this method by its name pattern and calls it before writing
        ' geburtsortStaat. When the field is Nothing it returns False, and the element is left out
        ' of the XML.
        Return Not [Object].Equals(Me.mgeburtsortStaat, Nothing)
    End Function

    ''' <remarks/>
    Public Overridable Function ShouldSerializegeburtsort() As Boolean
        ' Reads through the property rather than the field, with the same result. Nothing and ""
        ' both return False. An object with geburtsort = "" therefore serializes without the
        ' element and comes back from Deserialize with geburtsort = Nothing.
        Return Not String.IsNullOrEmpty(geburtsort)
    End Function

    ''' <summary>
    ''' Serializes current typePersonensucheAuswahldatenGeburtsortGeburtsortausland object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        Dim r As String = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Dim ms As System.IO.MemoryStream = Nothing
        Try
            ' The XML is first built in a memory buffer and then read back as text, so no file or
            ' outside stream is touched.
            ms = New System.IO.MemoryStream()
            Dim xs As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
            ' Two-space indentation with each attribute on its own line changes only the layout of
            ' the text, not the data a reader gets back.
            xs.Indent = True
            xs.IndentChars = "  "
            xs.NewLineOnAttributes = True
            Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, xs)
            ' Uses the cached serializer for this class, so repeated calls do not build a new
            ' serializer each time.
            SerializerXml.Serialize(writer, Me)
            ' Rewinds the buffer to its start. Without this, ReadToEnd would begin after the
            ' written data and return an empty string.
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            sr = New System.IO.StreamReader(ms)
            ' StreamReader recognises a leading byte-order mark, so r holds only the XML text.
            r = sr.ReadToEnd
        Finally
            ' Disposing the reader also closes ms. The separate ms.Dispose still covers the path
            ' where the reader was never created, and a second Dispose on a MemoryStream does
            ' nothing.
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
            If (Not (ms) Is Nothing) Then
                ms.Dispose()
            End If
        End Try
        ' If serialization threw, the exception leaves the method after the Finally block and this
        ' line is never reached.
        Return r
    End Function

    ''' <summary>
    ''' Deserializes workflow markup into an typePersonensucheAuswahldatenGeburtsortGeburtsortausland object
    ''' </summary>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output typePersonensucheAuswahldatenGeburtsortGeburtsortausland object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typePersonensucheAuswahldatenGeburtsortGeburtsortausland, ByRef exception As Exception) As Boolean
        ' Both outputs are reset before the attempt. After a failure the caller sees obj = Nothing
        ' and the caught exception, never a value left over from an earlier call.
        exception = Nothing
        obj = Nothing
        Try
            ' Delegates to the single-argument string overload. Any error there, such as malformed
            ' XML, a wrong root element or a null input, is caught below and turned into False.
            obj = typePersonensucheAuswahldatenGeburtsortGeburtsortausland.Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Works like the three-argument form but drops the exception, so the caller only learns
    ''' whether parsing succeeded.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typePersonensucheAuswahldatenGeburtsortGeburtsortausland) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(ByVal input As String) As typePersonensucheAuswahldatenGeburtsortGeburtsortausland
        Dim sr As System.IO.StringReader = Nothing
        Try
            ' A null input makes the StringReader constructor throw ArgumentNullException. The
            ' Try/Catch overloads report that as False with obj = Nothing.
            sr = New System.IO.StringReader(input)
            ' When the document's root does not match this class, XmlSerializer throws
            ' InvalidOperationException instead of returning Nothing.
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)), typePersonensucheAuswahldatenGeburtsortGeburtsortausland)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Reads from the stream's current position and leaves the stream open; closing it is up to the
    ''' caller.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As typePersonensucheAuswahldatenGeburtsortGeburtsortausland
        Return CType(SerializerXml.Deserialize(s), typePersonensucheAuswahldatenGeburtsortGeburtsortausland)
    End Function

    ''' <summary>
    ''' Serializes current typePersonensucheAuswahldatenGeburtsortGeburtsortausland object into file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String,
                                           ByRef exception As Exception) As Boolean
        ' The out parameter is cleared first, so a successful call returns True with exception =
        ' Nothing.
        exception = Nothing
        Try
            ' Calls the Sub overload. Failures from serialization, an invalid path or file access
            ' all end up in exception, and the method returns False.
            SaveToFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function

    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As System.IO.StreamWriter = Nothing
        Try
            ' Serializing before the file is opened means a serialization error leaves any
            ' existing file at fileName unchanged.
            Dim Data As String = Me.Serialize
            Dim info As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            ' CreateText opens the file for UTF-8 writing, creating it or replacing its previous
            ' content.
            sw = info.CreateText
            ' WriteLine adds a line break after the XML, so the file holds the Serialize result
            ' plus one newline.
            sw.WriteLine(Data)
            sw.Close()
        Finally
            ' On success, Close has already released the writer. This covers the path where
            ' WriteLine threw after the file was opened.
            If (Not (sw) Is Nothing) Then
                sw.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Deserializes xml markup from file into an typePersonensucheAuswahldatenGeburtsortGeburtsortausland object
    ''' </summary>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="obj">Output typePersonensucheAuswahldatenGeburtsortGeburtsortausland object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String,
                                        ByRef obj As typePersonensucheAuswahldatenGeburtsortGeburtsortausland,
                                        ByRef exception As Exception) As Boolean
        ' Both outputs are reset, so a missing, locked or malformed file reports False with obj =
        ' Nothing.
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

    ''' <summary>
    ''' Variant for callers that need only a success flag; the exception is discarded.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String,
                                        ByRef obj As typePersonensucheAuswahldatenGeburtsortGeburtsortausland) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As typePersonensucheAuswahldatenGeburtsortGeburtsortausland
        Dim fs As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            ' FileMode.Open requires an existing file. A missing file throws
            ' FileNotFoundException, which the Boolean overloads turn into False.
            fs = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(fs)
            ' The whole file is read into one string before parsing, so memory use grows with file
            ' size.
            Dim xmlString As String = sr.ReadToEnd()
            ' Both are closed before parsing starts, so the file handle is released while the text
            ' is being deserialized.
            sr.Close()
            fs.Close()
            ' Parsing goes through the string overload, so file input and string input take the
            ' same path and fail the same way.
            Return Deserialize(xmlString)
        Finally
            ' On success both streams are already closed and these calls change nothing. When
            ' reading throws, they release the file handle, first through fs and then through sr.
            If (Not (fs) Is Nothing) Then
                fs.Dispose()
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Builds the serializer on first use and keeps it in _serializerXml. Every later Serialize,
    ''' Deserialize, SaveToFile or LoadFromFile call in this class then reuses that one instance.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = (New System.Xml.Serialization.XmlSerializerFactory).CreateSerializer(GetType(typePersonensucheAuswahldatenGeburtsortGeburtsortausland))
            End If
            Return _serializerXml
        End Get
    End Property
    ''' <summary>
    ''' Shared by all instances of this class. Each class in this file keeps its own separate cache
    ''' field for its own type.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
#End Region

End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.osci.de/xmeld33")> _
Public Class typePersonensucheAuswahldatenSterbeort

    Private _shouldSerializeItem As Boolean

    ''' <summary>
    ''' Holds one of two kinds of value: a typePersonensucheAuswahldatenSterbeortSterbeortausland
    ''' for a place abroad, or a String for a domestic place. The two XmlElement attributes on Item
    ''' map each type to its own element name.
    ''' </summary>
    Private mitem As Object

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("sterbeort.ausland", GetType(typePersonensucheAuswahldatenSterbeortSterbeortausland)), _
     System.Xml.Serialization.XmlElementAttribute("sterbeort.inland", GetType(String))> _
    Public Property Item() As Object
        Get
            ' Callers have to test the runtime type to know which choice they received, because
            ' the property is typed Object.
            Return Me.mitem
        End Get
        Set(ByVal value As Object)
            ' The runtime type of value decides the element that is written. A String becomes
            ' sterbeort.inland, and a typePersonensucheAuswahldatenSterbeortSterbeortausland
            ' becomes sterbeort.ausland.
            Me.mitem = value
            Me._shouldSerializeItem = True
        End Set
    End Property

#Region "Serialize/Deserialize"
    ''' <remarks/>
    Public Overridable Function ShouldSerializeItem() As Boolean
        ' When Item is Nothing, neither choice element is written. On reading, the element that is
        ' present decides which type Item receives.
        Return Not [Object].Equals(Me.mitem, Nothing)
    End Function

    ''' <summary>
    ''' Serializes current typePersonensucheAuswahldatenSterbeort object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        Dim r As String = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Dim ms As System.IO.MemoryStream = Nothing
        Try
            ' Writes the XML into memory, rewinds the buffer and reads it back as a string, the
            ' same three steps the other classes here use.
            ms = New System.IO.MemoryStream()
            Dim xs As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
            xs.Indent = True
            xs.IndentChars = "  "
            xs.NewLineOnAttributes = True
            Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, xs)
            ' The serializer matches Item's type against the two element mappings. Item = 5, an
            ' Integer, matches neither, so InvalidOperationException is raised here and leaves the
            ' method.
            SerializerXml.Serialize(writer, Me)
            ' Rewinds the buffer; without it the reader would start after the data and return an
            ' empty string.
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            sr = New System.IO.StreamReader(ms)
            r = sr.ReadToEnd
        Finally
            ' Disposing the reader also closes the memory stream it wraps. The check on ms handles
            ' failures before the reader existed.
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
            If (Not (ms) Is Nothing) Then
                ms.Dispose()
            End If
        End Try
        Return r
    End Function

    ''' <summary>
    ''' Deserializes workflow markup into an typePersonensucheAuswahldatenSterbeort object
    ''' </summary>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output typePersonensucheAuswahldatenSterbeort object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typePersonensucheAuswahldatenSterbeort, ByRef exception As Exception) As Boolean
        ' Clears both outputs first, so a False result always comes with obj = Nothing.
        exception = Nothing
        obj = Nothing
        Try
            ' A document whose root holds a sterbeort.inland element gives back an object whose
            ' Item is a String. One holding sterbeort.ausland gives back a
            ' typePersonensucheAuswahldatenSterbeortSterbeortausland.
            obj = typePersonensucheAuswahldatenSterbeort.Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Flag-only variant; the exception from a failed parse is thrown away.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typePersonensucheAuswahldatenSterbeort) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(ByVal input As String) As typePersonensucheAuswahldatenSterbeort
        Dim sr As System.IO.StringReader = Nothing
        Try
            ' A null input throws from the StringReader constructor before any parsing happens.
            sr = New System.IO.StringReader(input)
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)), typePersonensucheAuswahldatenSterbeort)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As typePersonensucheAuswahldatenSterbeort
        ' The stream stays open and is read from its current position; the caller remains
        ' responsible for it.
        Return CType(SerializerXml.Deserialize(s), typePersonensucheAuswahldatenSterbeort)
    End Function

    ''' <summary>
    ''' Serializes current typePersonensucheAuswahldatenSterbeort object into file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String,
                                           ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            ' Exceptions from Serialize, such as an unmapped Item type, and from file access are
            ' both caught below.
            SaveToFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function

    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As System.IO.StreamWriter = Nothing
        Try
            ' The text is produced before the file is opened, so an invalid Item type never
            ' truncates an existing file.
            Dim Data As String = Me.Serialize
            Dim info As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            ' Any earlier content of the file is replaced by this write.
            sw = info.CreateText
            sw.WriteLine(Data)
            sw.Close()
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Deserializes xml markup from file into an typePersonensucheAuswahldatenSterbeort object
    ''' </summary>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="obj">Output typePersonensucheAuswahldatenSterbeort object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String,
                                        ByRef obj As typePersonensucheAuswahldatenSterbeort,
                                        ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' Any exception from opening, reading or parsing is returned through exception instead
            ' of being thrown.
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String,
                                        ByRef obj As typePersonensucheAuswahldatenSterbeort) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As typePersonensucheAuswahldatenSterbeort
        Dim fs As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            ' Opens the file read-only; the file must already exist.
            fs = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(fs)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            ' Reuses the string overload, so type selection for Item works exactly as it does for
            ' in-memory input.
            Return Deserialize(xmlString)
        Finally
            If (Not (fs) Is Nothing) Then
                fs.Dispose()
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                ' Created once per process for this type and then reused by every static and
                ' instance member of the class.
                _serializerXml = (New System.Xml.Serialization.XmlSerializerFactory).CreateSerializer(GetType(typePersonensucheAuswahldatenSterbeort))
            End If
            Return _serializerXml
        End Get
    End Property
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
#End Region

End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.osci.de/xmeld33")> _
Public Class typePersonensucheAuswahldatenSterbeortSterbeortausland

    ''' <summary>
    ''' State code for a place of death abroad. It is written only when
    ''' ShouldSerializesterbeortStaat finds it set.
    ''' </summary>
    Private msterbeortStaat As CodeGebiet

    ''' <summary>
    ''' Name of the place of death abroad. An empty value is treated the same as Nothing when
    ''' writing.
    ''' </summary>
    Private msterbeort As String

    '''<remarks/>
    Public Property sterbeortStaat() As CodeGebiet
        Get
            Return Me.msterbeortStaat
        End Get
        Set(ByVal value As CodeGebiet)
            Me.msterbeortStaat = value
        End Set
    End Property

    '''<remarks/>
    Public Property sterbeort() As String
        Get
            Return Me.msterbeort
        End Get
        Set(ByVal value As String)
            Me.msterbeort = value
        End Set
    End Property

#Region "Serialize/Deserialize"
    ''' <remarks/>
    Public Overridable Function ShouldSerializesterbeortStaat() As Boolean
        ' False when the field is Nothing, which drops sterbeortStaat from the output.
        Return Not [Object].Equals(Me.msterbeortStaat, Nothing)
    End Function

    ''' <remarks/>
    Public Overridable Function ShouldSerializesterbeort() As Boolean
        ' IsNullOrEmpty makes "" and Nothing equivalent. sterbeort = "" is omitted on write and
        ' reads back as Nothing.
        Return Not String.IsNullOrEmpty(sterbeort)
    End Function

    ''' <summary>
    ''' Serializes current typePersonensucheAuswahldatenSterbeortSterbeortausland object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        Dim r As String = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Dim ms As System.IO.MemoryStream = Nothing
        Try
            ' Builds the XML in memory before reading it back as text.
            ms = New System.IO.MemoryStream()
            Dim xs As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
            xs.Indent = True
            xs.IndentChars = "  "
            xs.NewLineOnAttributes = True
            Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, xs)
            ' Serializes this object alone. When it is nested as Item in
            ' typePersonensucheAuswahldatenSterbeort, that class's serializer writes it instead.
            SerializerXml.Serialize(writer, Me)
            ' Without the rewind, the reader would start at the end of the buffer and return an
            ' empty string.
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            sr = New System.IO.StreamReader(ms)
            r = sr.ReadToEnd
        Finally
            ' The reader owns the memory stream once created, so disposing it first also closes
            ' ms.
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
            If (Not (ms) Is Nothing) Then
                ms.Dispose()
            End If
        End Try
        Return r
    End Function

    ''' <summary>
    ''' Deserializes workflow markup into an typePersonensucheAuswahldatenSterbeortSterbeortausland object
    ''' </summary>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output typePersonensucheAuswahldatenSterbeortSterbeortausland object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typePersonensucheAuswahldatenSterbeortSterbeortausland, ByRef exception As Exception) As Boolean
        ' Both outputs start as Nothing, so a False result never carries an object from an earlier
        ' call.
        exception = Nothing
        obj = Nothing
        Try
            ' Failures in the single-argument overload are caught and reported instead of
            ' propagating.
            obj = typePersonensucheAuswahldatenSterbeortSterbeortausland.Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns only the success flag; the exception is discarded.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typePersonensucheAuswahldatenSterbeortSterbeortausland) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(ByVal input As String) As typePersonensucheAuswahldatenSterbeortSterbeortausland
        Dim sr As System.IO.StringReader = Nothing
        Try
            sr = New System.IO.StringReader(input)
            ' XML whose root element does not fit this class makes the serializer throw, and this
            ' overload lets that exception propagate.
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)), typePersonensucheAuswahldatenSterbeortSterbeortausland)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As typePersonensucheAuswahldatenSterbeortSterbeortausland
        ' Reads from the stream as given without repositioning or closing it.
        Return CType(SerializerXml.Deserialize(s), typePersonensucheAuswahldatenSterbeortSterbeortausland)
    End Function

    ''' <summary>
    ''' Serializes current typePersonensucheAuswahldatenSterbeortSterbeortausland object into file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String,
                                           ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            ' Exceptions from the Sub overload are turned into a False result with the exception
            ' stored.
            SaveToFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function

    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As System.IO.StreamWriter = Nothing
        Try
            ' Building the XML before opening the file keeps a serialization error from wiping an
            ' existing file.
            Dim Data As String = Me.Serialize
            Dim info As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            sw = info.CreateText
            ' The file receives the XML text followed by a line break.
            sw.WriteLine(Data)
            sw.Close()
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Deserializes xml markup from file into an typePersonensucheAuswahldatenSterbeortSterbeortausland object
    ''' </summary>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="obj">Output typePersonensucheAuswahldatenSterbeortSterbeortausland object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String,
                                        ByRef obj As typePersonensucheAuswahldatenSterbeortSterbeortausland,
                                        ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' A missing or malformed file yields False and the exception instead of a thrown
            ' error.
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String,
                                        ByRef obj As typePersonensucheAuswahldatenSterbeortSterbeortausland) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As typePersonensucheAuswahldatenSterbeortSterbeortausland
        Dim fs As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            ' FileMode.Open throws when the file does not exist rather than creating an empty one.
            fs = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(fs)
            Dim xmlString As String = sr.ReadToEnd()
            ' Closing before parsing frees the file while the XML string is deserialized.
            sr.Close()
            fs.Close()
            Return Deserialize(xmlString)
        Finally
            If (Not (fs) Is Nothing) Then
                fs.Dispose()
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                ' Built once on first access and shared by all members of this class.
                _serializerXml = (New System.Xml.Serialization.XmlSerializerFactory).CreateSerializer(GetType(typePersonensucheAuswahldatenSterbeortSterbeortausland))
            End If
            Return _serializerXml
        End Get
    End Property
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
#End Region

End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.Personensuche.Steuerungsinformationen", Namespace:="http://www.osci.de/xmeld33")> _
Public Class typePersonensucheSteuerungsinformationen

    Private _shouldSerializeverzichtAufMitteilung As Boolean

    ''' <summary>
    ''' Each array entry is written as its own anforderungselement element with no wrapper element,
    ''' because the array property carries XmlElementAttribute. A Nothing array writes none, and XML
    ''' without any such element leaves the array Nothing after reading.
    ''' </summary>
    Private manforderungselement() As CodeDatenabrufPersonensucheAnforderungselement

    ''' <summary>
    ''' Starts as True. A new object, and XML without a verzichtAufMitteilung element, both end up
    ''' with True. Only an explicit false in the XML or a setter call changes it.
    ''' </summary>
    Private mverzichtAufMitteilung As Boolean = True

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("anforderungselement")> _
    Public Property anforderungselement() As CodeDatenabrufPersonensucheAnforderungselement()
        Get
            ' Returns the array itself, so changes a caller makes to its entries affect what the
            ' next Serialize writes.
            Return Me.manforderungselement
        End Get
        Set(ByVal value As CodeDatenabrufPersonensucheAnforderungselement())
            ' Stores the caller's array directly; later changes to that array show up in this
            ' object.
            Me.manforderungselement = value
        End Set
    End Property

    '''<remarks/>
    Public Property verzichtAufMitteilung() As Boolean
        Get
            Return Me.mverzichtAufMitteilung
        End Get
        Set(ByVal value As Boolean)
            Me.mverzichtAufMitteilung = value
            Me._shouldSerializeverzichtAufMitteilung = True
        End Set
    End Property

#Region "Serialize/Deserialize"
    ''' <remarks/>
    Public Overridable Function ShouldSerializeverzichtAufMitteilung() As Boolean
        ' The Boolean is boxed, and a boxed Boolean never equals Nothing. This therefore always
        ' returns True, and the element is written for both True and False.
        Return Not [Object].Equals(Me.mverzichtAufMitteilung, Nothing)
    End Function

    ''' <summary>
    ''' Serializes current typePersonensucheSteuerungsinformationen object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        Dim r As String = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Dim ms As System.IO.MemoryStream = Nothing
        Try
            ' Builds the XML in a memory buffer that is read back as text.
            ms = New System.IO.MemoryStream()
            Dim xs As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
            xs.Indent = True
            xs.IndentChars = "  "
            xs.NewLineOnAttributes = True
            Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, xs)
            ' Writes one anforderungselement element for each array entry, in array order,
            ' followed by verzichtAufMitteilung.
            SerializerXml.Serialize(writer, Me)
            ' The rewind lets ReadToEnd start at the first byte of the written XML.
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            sr = New System.IO.StreamReader(ms)
            r = sr.ReadToEnd
        Finally
            ' Disposing the reader closes the memory stream too; the check on ms covers an earlier
            ' failure.
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
            If (Not (ms) Is Nothing) Then
                ms.Dispose()
            End If
        End Try
        Return r
    End Function

    ''' <summary>
    ''' Deserializes workflow markup into an typePersonensucheSteuerungsinformationen object
    ''' </summary>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output typePersonensucheSteuerungsinformationen object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typePersonensucheSteuerungsinformationen, ByRef exception As Exception) As Boolean
        ' Clears both outputs first, so a failed parse leaves obj = Nothing.
        exception = Nothing
        obj = Nothing
        Try
            ' A parse failure in the single-argument overload is caught below and reported as
            ' False.
            obj = typePersonensucheSteuerungsinformationen.Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Success flag only; the exception from a failure is discarded.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typePersonensucheSteuerungsinformationen) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(ByVal input As String) As typePersonensucheSteuerungsinformationen
        Dim sr As System.IO.StringReader = Nothing
        Try
            sr = New System.IO.StringReader(input)
            ' For input without verzichtAufMitteilung, the returned object keeps the field's
            ' initial value of True.
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)), typePersonensucheSteuerungsinformationen)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As typePersonensucheSteuerungsinformationen
        ' The caller keeps ownership of the stream, which is read from its current position and
        ' left open.
        Return CType(SerializerXml.Deserialize(s), typePersonensucheSteuerungsinformationen)
    End Function

    ''' <summary>
    ''' Serializes current typePersonensucheSteuerungsinformationen object into file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String,
                                           ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            ' Any exception from serializing or writing is captured and reported through
            ' exception.
            SaveToFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function

    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As System.IO.StreamWriter = Nothing
        Try
            ' The XML is created before the file is opened, so a failure here leaves an existing
            ' file intact.
            Dim Data As String = Me.Serialize
            Dim info As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            ' Creates the file or replaces its content.
            sw = info.CreateText
            sw.WriteLine(Data)
            sw.Close()
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Deserializes xml markup from file into an typePersonensucheSteuerungsinformationen object
    ''' </summary>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="obj">Output typePersonensucheSteuerungsinformationen object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String,
                                        ByRef obj As typePersonensucheSteuerungsinformationen,
                                        ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' A missing file or malformed XML yields False and sets exception.
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String,
                                        ByRef obj As typePersonensucheSteuerungsinformationen) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As typePersonensucheSteuerungsinformationen
        Dim fs As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            ' Opening with FileMode.Open fails for a path that does not exist.
            fs = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(fs)
            Dim xmlString As String = sr.ReadToEnd()
            ' Both streams are closed before parsing, so the file is released during
            ' deserialization.
            sr.Close()
            fs.Close()
            Return Deserialize(xmlString)
        Finally
            If (Not (fs) Is Nothing) Then
                fs.Dispose()
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                ' Created on first access and then reused by every later call in this class.
                _serializerXml = (New System.Xml.Serialization.XmlSerializerFactory).CreateSerializer(GetType(typePersonensucheSteuerungsinformationen))
            End If
            Return _serializerXml
        End Get
    End Property
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
#End Region

End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.LandesspezifischeErweiterungen", Namespace:="http://www.osci.de/xmeld33")> _
Public Class typeLandesspezifischeErweiterungen

    ''' <summary>
    ''' Holds arbitrary child elements. XmlAnyElementAttribute makes the serializer place every
    ''' child element here on reading and write each one back on output, so content without a fixed
    ''' class still round-trips.
    ''' </summary>
    Private many() As System.Xml.XmlElement

    '''<remarks/>
    <System.Xml.Serialization.XmlAnyElementAttribute()> _
    Public Property Any() As System.Xml.XmlElement()
        Get
            ' Returns the stored array itself; edits to its elements change what the next
            ' Serialize writes.
            Return Me.many
        End Get
        Set(ByVal value As System.Xml.XmlElement())
            ' Keeps the caller's array directly. With Nothing, no child elements are written,
            ' since this class has no ShouldSerialize method.
            Me.many = value
        End Set
    End Property

#Region "Serialize/Deserialize"
    ''' <summary>
    ''' Serializes current typeLandesspezifischeErweiterungen object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        Dim r As String = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Dim ms As System.IO.MemoryStream = Nothing
        Try
            ' Builds the document in memory, then reads it back as a string.
            ms = New System.IO.MemoryStream()
            Dim xs As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
            xs.Indent = True
            xs.IndentChars = "  "
            xs.NewLineOnAttributes = True
            Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, xs)
            ' Each XmlElement in Any is written as a child of the root element, in array order.
            SerializerXml.Serialize(writer, Me)
            ' Rewinds so ReadToEnd sees the whole written document instead of an empty remainder.
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            sr = New System.IO.StreamReader(ms)
            r = sr.ReadToEnd
        Finally
            ' Disposing the reader also closes ms; the ms check covers a failure before the reader
            ' existed.
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
            If (Not (ms) Is Nothing) Then
                ms.Dispose()
            End If
        End Try
        Return r
    End Function

    ''' <summary>
    ''' Deserializes workflow markup into an typeLandesspezifischeErweiterungen object
    ''' </summary>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output typeLandesspezifischeErweiterungen object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeLandesspezifischeErweiterungen, ByRef exception As Exception) As Boolean
        ' Both outputs are reset, so a False result always comes with obj = Nothing.
        exception = Nothing
        obj = Nothing
        Try
            ' Malformed XML or a null input throws inside this call and is caught below.
            obj = typeLandesspezifischeErweiterungen.Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Flag-only variant that drops the exception.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeLandesspezifischeErweiterungen) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(ByVal input As String) As typeLandesspezifischeErweiterungen
        Dim sr As System.IO.StringReader = Nothing
        Try
            sr = New System.IO.StringReader(input)
            ' Child elements of the root end up as XmlElement entries in Any.
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)), typeLandesspezifischeErweiterungen)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As typeLandesspezifischeErweiterungen
        ' Reads from the stream's current position and leaves the stream open for the caller.
        Return CType(SerializerXml.Deserialize(s), typeLandesspezifischeErweiterungen)
    End Function

    ''' <summary>
    ''' Serializes current typeLandesspezifischeErweiterungen object into file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String,
                                           ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            ' Exceptions from serialization and file access are captured instead of thrown.
            SaveToFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function

    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As System.IO.StreamWriter = Nothing
        Try
            ' Serializing first keeps an existing file unchanged when building the XML fails.
            Dim Data As String = Me.Serialize
            Dim info As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            ' The file is created if absent and otherwise overwritten.
            sw = info.CreateText
            sw.WriteLine(Data)
            sw.Close()
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Deserializes xml markup from file into an typeLandesspezifischeErweiterungen object
    ''' </summary>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="obj">Output typeLandesspezifischeErweiterungen object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String,
                                        ByRef obj As typeLandesspezifischeErweiterungen,
                                        ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' A missing file or invalid XML is reported as False together with the exception.
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String,
                                        ByRef obj As typeLandesspezifischeErweiterungen) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As typeLandesspezifischeErweiterungen
        Dim fs As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            ' FileMode.Open throws when the file is absent rather than creating it.
            fs = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(fs)
            Dim xmlString As String = sr.ReadToEnd()
            ' Closing before parsing releases the file handle while the string is deserialized.
            sr.Close()
            fs.Close()
            Return Deserialize(xmlString)
        Finally
            If (Not (fs) Is Nothing) Then
                fs.Dispose()
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                ' Created once for this type and reused by all later calls in this class.
                _serializerXml = (New System.Xml.Serialization.XmlSerializerFactory).CreateSerializer(GetType(typeLandesspezifischeErweiterungen))
            End If
            Return _serializerXml
        End Get
    End Property
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
#End Region

End Class
