' Four classes that the XmlSerializer can read and write. Each one exposes its child elements as
' plain properties and carries the same string, stream and file helpers. Serialize writes the
' object through a per-class XmlSerializer into a string, and SaveToFile writes that string to
' disk. LoadFromFile reads a file's text and hands it to Deserialize, which parses it back with
' the same serializer. The only shared state is each class's serializer, created on first use and
' reused by every later call on that class. Three of the classes fill their child properties in
' the constructor, so a new instance holds objects there rather than Nothing.
Imports System.Xml.Serialization

''' <summary>
''' Holds the data of type.Personensuche.Abrufdaten.GesetzlicherVertreter. The XmlType attribute,
''' not the class name, supplies the XML type name and namespace that the serializer uses.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
 System.Serializable(),
 System.Diagnostics.DebuggerStepThroughAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(TypeName := "type.Personensuche.Abrufdaten.GesetzlicherVertreter", [Namespace]:="http://www.osci.de/xmeld33")>
Public Class typePersonensucheAbrufdatenGesetzlicherVertreter

    ''' <summary>
    ''' Backing field for name. It holds a typeGesetzlicherVertreterName, whose Item is either a
    ''' String or a natural-person name object (see that class below).
    ''' </summary>
    Private mname As typeGesetzlicherVertreterName

    Private mgeburt As typeGeburtsdatum

    Private mgeschlecht As typeGeschlecht

    Private manschrift As typePersonensucheAbrufdatenAnschriftMelderecht

    ''' <summary>
    ''' Gets a new CodeGesetzlicherVertreter in the constructor, so it does not start as Nothing on
    ''' a fresh instance.
    ''' </summary>
    Private mgesetzlichervertreterschluessel As XMeld.XMeld33.CodeGesetzlicherVertreter

    Private msterbetag As typeSterbetag

    ''' <summary>
    ''' Date is a value type, so this field is never Nothing. Left unset, it stays at Date.MinValue,
    ''' which the date mapping below writes as 0001-01-01.
    ''' </summary>
    Private mtagDerBeendigung As Date

    ''' <summary>
    ''' One serializer per class. The Serializer property builds it on first use, and every instance
    ''' and every Shared helper of this class then shares it.
    ''' </summary>
    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

    ''' <summary>
    ''' Creating every child object here means a fresh instance serializes with all of these child
    ''' elements present. XmlSerializer also calls this constructor when parsing, so any element
    ''' missing from the input keeps the default object set here.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.msterbetag = New XMeld.XMeld33.typeSterbetag()
        Me.mgesetzlichervertreterschluessel = New XMeld.XMeld33.CodeGesetzlicherVertreter()
        Me.manschrift = New XMeld.XMeld33.typePersonensucheAbrufdatenAnschriftMelderecht()
        Me.mgeschlecht = New XMeld.XMeld33.typeGeschlecht()
        Me.mgeburt = New XMeld.XMeld33.typeGeburtsdatum()
        Me.mname = New typeGesetzlicherVertreterName()
    End Sub

    ''' <summary>
    ''' Assigning Nothing makes the serializer leave out the name element entirely. Any non-null
    ''' value is written as a nested element.
    ''' </summary>
    Public Property name() As typeGesetzlicherVertreterName
        Get
            Return Me.mname
        End Get
        Set
            Me.mname = Value
        End Set
    End Property

    Public Property geburt() As typeGeburtsdatum
        Get
            Return Me.mgeburt
        End Get
        Set
            Me.mgeburt = Value
        End Set
    End Property

    Public Property geschlecht() As typeGeschlecht
        Get
            Return Me.mgeschlecht
        End Get
        Set
            Me.mgeschlecht = Value
        End Set
    End Property

    Public Property anschrift() As XMeld.XMeld33.typePersonensucheAbrufdatenAnschriftMelderecht
        Get
            Return Me.manschrift
        End Get
        Set
            Me.manschrift = Value
        End Set
    End Property

    ''' <summary>
    ''' Setter and getter pass the object through unchanged; no check is made on the code value.
    ''' </summary>
    Public Property gesetzlichervertreterschluessel() As XMeld.XMeld33.CodeGesetzlicherVertreter
        Get
            Return Me.mgesetzlichervertreterschluessel
        End Get
        Set
            Me.mgesetzlichervertreterschluessel = Value
        End Set
    End Property

    Public Property sterbetag() As XMeld.XMeld33.typeSterbetag
        Get
            Return Me.msterbetag
        End Get
        Set
            Me.msterbetag = Value
        End Set
    End Property

    ''' <summary>
    ''' DataType date makes the serializer write and read only the calendar part, in xsd:date form.
    ''' For example, 15 March 2020 14:30 is written as 2020-03-15 and comes back with the time
    ''' 00:00.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>
    Public Property tagDerBeendigung() As Date
        Get
            Return Me.mtagDerBeendigung
        End Get
        Set
            Me.mtagDerBeendigung = Value
        End Set
    End Property

    ''' <summary>
    ''' Creates the serializer through XmlSerializerFactory on the first call. Every later call
    ''' returns the cached instance held in sSerializer.
    ''' </summary>
    Private Shared ReadOnly Property Serializer As System.Xml.Serialization.XmlSerializer
        Get
            ' This is Nothing only until the first Serialize or Deserialize call on this class
            ' reaches the property.
            If sSerializer Is Nothing Then
                sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(XMeld.XMeld33.typePersonensucheAbrufdatenGesetzlicherVertreter))
            End If

            Return sSerializer
        End Get
    End Property

    ''' <summary>
    '''  Serializes current object into an Xml document
    ''' </summary>
    ''' <param name="encoding">
    '''  <para>The encoding to use.</para>
    ''' </param>
    ''' <returns>
    '''  <para>string Xml document</para>
    ''' </returns>
    Public Overridable Overloads Function Serialize(ByVal encoding As System.Text.Encoding) As String
        Dim rReader As System.IO.StreamReader = Nothing
        Dim rMemStream As System.IO.MemoryStream = Nothing

        Try

            ' The XML is built in memory, so this method touches no file or outside stream.
            rMemStream = New System.IO.MemoryStream()
            Dim settings As System.Xml.XmlWriterSettings
            settings = New System.Xml.XmlWriterSettings()
            ' The chosen encoding sets both the bytes written and the encoding named in the XML
            ' declaration. Reading the bytes back below must therefore use the same encoding.
            settings.Encoding = encoding

            Dim writer As System.Xml.XmlWriter
            writer = System.Xml.XmlWriter.Create(rMemStream, settings)

            ' Writes this object as the root element and recurses into every non-null child
            ' property.
            Serializer.Serialize(writer, Me)
            ' Rewinds to the start. After writing, the position sits at the end, and ReadToEnd
            ' would return an empty string.
            rMemStream.Seek(0, System.IO.SeekOrigin.Begin)

            ' Decodes with the same encoding used for writing. With UTF-8, for example, an umlaut
            ' written as two bytes comes back as one character.
            rReader = New System.IO.StreamReader(rMemStream, encoding)

            ' Assigning to the function name sets the return value. The Finally block still runs
            ' before control leaves.
            Serialize = rReader.ReadToEnd()
        Finally

            ' Disposing in Finally releases the reader and then the memory stream even if
            ' serialization threw part-way. A variable still Nothing at that point is skipped.
            If rReader IsNot Nothing Then
                rReader.Dispose()
            End If

            If rMemStream IsNot Nothing Then
                rMemStream.Dispose()
            End If

        End Try

    End Function

    ''' <summary>
    '''  Serializes current object into an Xml document
    ''' </summary>
    ''' <returns>
    '''  <para>string Xml document</para>
    ''' </returns>
    Public Overridable Overloads Function Serialize() As String
        ' Defaults to UTF-8, as every overload in this class without an encoding argument does.
        Return Me.Serialize(System.Text.Encoding.UTF8)
    End Function

    ''' <summary>
    '''  Deserializes workflow markup into an object
    ''' </summary>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As XMeld.XMeld33.typePersonensucheAbrufdatenGesetzlicherVertreter, ByRef exception As System.Exception) As Boolean

        ' Both outputs are cleared first. On failure the caller sees obj as Nothing and exception
        ' set; on success exception is Nothing.
        exception = Nothing
        obj = Nothing

        ' Any exception from parsing, such as malformed XML, is caught and reported through the
        ' return value instead of being thrown.
        Try
            obj = XMeld.XMeld33.typePersonensucheAbrufdatenGesetzlicherVertreter.Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Works like the three-argument overload but discards the exception. Only the Boolean tells
    ''' the caller whether obj is usable.
    ''' </summary>
    Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As XMeld.XMeld33.typePersonensucheAbrufdatenGesetzlicherVertreter) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Throws on failure instead of returning False. The Boolean overloads above wrap this method.
    ''' </summary>
    Public Shared Overloads Function Deserialize(ByVal input As String) As XMeld.XMeld33.typePersonensucheAbrufdatenGesetzlicherVertreter
        Dim sr As System.IO.StringReader = Nothing
        Try

            ' StringReader feeds text that is already decoded, so input must be a string, not raw
            ' bytes. XmlReader.Create gives the serializer a reader with default settings over
            ' that text.
            sr = New System.IO.StringReader(input)
            ' The cast is needed because XmlSerializer.Deserialize returns Object. Since the
            ' serializer was built for this class, the call yields either this type or an
            ' exception.
            Deserialize = CType(XMeld.XMeld33.typePersonensucheAbrufdatenGesetzlicherVertreter.Serializer.Deserialize(System.Xml.XmlReader.Create(sr)), XMeld.XMeld33.typePersonensucheAbrufdatenGesetzlicherVertreter)
        Finally

            ' Disposed in Finally, so the string reader is released whether parsing succeeds or
            ' throws.
            If sr IsNot Nothing Then
                sr.Dispose()
            End If

        End Try
    End Function

    ''' <summary>
    ''' Reads directly from a stream the caller supplies, letting the XML reader detect the encoding
    ''' from the bytes. This method does not dispose s, so the caller keeps ownership of it.
    ''' </summary>
    Public Shared Overloads Function Deserialize(ByVal s As System.IO.Stream) As XMeld.XMeld33.typePersonensucheAbrufdatenGesetzlicherVertreter
        Return CType(XMeld.XMeld33.typePersonensucheAbrufdatenGesetzlicherVertreter.Serializer.Deserialize(s), XMeld.XMeld33.typePersonensucheAbrufdatenGesetzlicherVertreter)
    End Function

    ''' <summary>
    ''' Wraps the throwing SaveToFile overload. Any failure, whether in serialization or in opening
    ''' or writing the file, comes back as False, with the exception in the ByRef argument.
    ''' </summary>
    Public Overridable Overloads Function SaveToFile(fileName As String, encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
        exception = Nothing

        Try
            SaveToFile(fileName, encoding)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' UTF-8 variant of the reporting overload above.
    ''' </summary>
    Public Overridable Overloads Function SaveToFile(fileName As String, ByRef exception As System.Exception) As Boolean
        Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
    End Function

    ''' <summary>
    ''' Throwing UTF-8 variant. Errors propagate to the caller.
    ''' </summary>
    Public Overridable Overloads Sub SaveToFile(fileName As String)
        SaveToFile(fileName, System.Text.Encoding.UTF8)
    End Sub

    ''' <summary>
    ''' The file writer that every other SaveToFile overload of this class ends up calling.
    ''' </summary>
    Public Overridable Overloads Sub SaveToFile(fileName As String, encoding As System.Text.Encoding)
        Dim streamWriter As System.IO.StreamWriter = Nothing

        Try
            ' Serialization runs before the file is opened. If it throws, any existing file at
            ' fileName is left untouched.
            Dim xmlString As String = Serialize(encoding)
            ' append set to False truncates an existing file or creates a new one. The same
            ' encoding is used as for the XML text, so the declaration matches the bytes on disk.
            streamWriter = New System.IO.StreamWriter(fileName, False, encoding)
            ' WriteLine adds a line terminator after the closing tag, so the file holds the
            ' Serialize result plus one newline.
            streamWriter.WriteLine(xmlString)
            ' Close flushes the buffered text to disk. The Dispose in Finally covers the paths
            ' where an exception skipped this line.
            streamWriter.Close()
        Finally

            If streamWriter IsNot Nothing Then
                streamWriter.Dispose()
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Reports instead of throwing. obj and exception are reset first, then filled from the
    ''' throwing overload. A missing file, a read error or invalid XML all end as False.
    ''' </summary>
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, encoding As System.Text.Encoding, ByRef obj As XMeld.XMeld33.typePersonensucheAbrufdatenGesetzlicherVertreter, ByRef exception As System.Exception) As Boolean

        exception = Nothing
        obj = Nothing

        Try
            obj = XMeld.XMeld33.typePersonensucheAbrufdatenGesetzlicherVertreter.LoadFromFile(fileName, encoding)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try

    End Function

    ''' <summary>
    ''' UTF-8 variant of the reporting overload.
    ''' </summary>
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As XMeld.XMeld33.typePersonensucheAbrufdatenGesetzlicherVertreter, ByRef exception As System.Exception) As Boolean
        Return XMeld.XMeld33.typePersonensucheAbrufdatenGesetzlicherVertreter.LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
    End Function

    ''' <summary>
    ''' Drops the exception and returns only success or failure.
    ''' </summary>
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As XMeld.XMeld33.typePersonensucheAbrufdatenGesetzlicherVertreter) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Throwing UTF-8 variant.
    ''' </summary>
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String) As XMeld.XMeld33.typePersonensucheAbrufdatenGesetzlicherVertreter
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
    End Function

    ''' <summary>
    ''' The file reader: it opens the file, decodes its whole text with the given encoding and
    ''' parses it through Deserialize(String).
    ''' </summary>
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, encoding As System.Text.Encoding) As XMeld.XMeld33.typePersonensucheAbrufdatenGesetzlicherVertreter
        Dim fs As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing

        Try

            ' FileMode.Open requires the file to exist; otherwise the constructor throws.
            ' FileAccess.Read is enough to open a read-only file.
            fs = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            ' This StreamReader constructor also honours a byte order mark at the start of the
            ' file, which takes precedence over the encoding argument.
            sr = New System.IO.StreamReader(fs, encoding)

            ' The whole file is read into memory before parsing starts.
            Dim str As String = sr.ReadToEnd()

            ' Both streams are closed before parsing, so the file is no longer held open while
            ' Deserialize runs.
            sr.Close()

            fs.Close()

            ' Parsing errors from Deserialize propagate to the caller after the Finally block has
            ' run.
            Return Deserialize(str)

        Finally

            ' Dispose after an earlier Close adds nothing. These calls matter only when an
            ' exception skipped the Close calls above.
            If fs IsNot Nothing Then
                fs.Dispose()
            End If

            If sr IsNot Nothing Then
                sr.Dispose()
            End If

        End Try
    End Function

End Class

''' <summary>
''' Holds one of two alternative name forms in the single Item property. At most one child element,
''' nameJuristischePerson or nameNatuerlichePerson, is written, chosen by the runtime type of Item.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
 System.Serializable(),
 System.Diagnostics.DebuggerStepThroughAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(TypeName := "type.GesetzlicherVertreter.Name", [Namespace]:="http://www.osci.de/xmeld33")>
Public Class typeGesetzlicherVertreterName

    ''' <summary>
    ''' Typed as Object because it carries either a String or a
    ''' typeNameNatuerlichePersonGesetzlicherVertreter. This class has no constructor, so Item
    ''' starts as Nothing, and no child element is written until it is set.
    ''' </summary>
    Private mitem As Object

    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

    ''' <summary>
    ''' The two XmlElement attributes map each allowed runtime type to an element name. A String is
    ''' written as nameJuristischePerson, a typeNameNatuerlichePersonGesetzlicherVertreter as
    ''' nameNatuerlichePerson, and a value of any other type makes serialization throw. On reading,
    ''' the element name decides which of the two types is stored.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("nameJuristischePerson", GetType(String)),
     System.Xml.Serialization.XmlElementAttribute("nameNatuerlichePerson", GetType(XMeld.XMeld33.typeNameNatuerlichePersonGesetzlicherVertreter))>
    Public Property Item() As Object
        Get
            Return Me.mitem
        End Get
        Set
            Me.mitem = Value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy cache as in the class above, but built for typeGesetzlicherVertreterName. It is
    ''' not shared with the other classes.
    ''' </summary>
    Private Shared ReadOnly Property Serializer As System.Xml.Serialization.XmlSerializer
        Get
            If sSerializer Is Nothing Then
                sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(XMeld.XMeld33.typeGesetzlicherVertreterName))
            End If

            Return sSerializer
        End Get
    End Property

    ''' <summary>
    '''  Serializes current object into an Xml document
    ''' </summary>
    ''' <param name="encoding">
    '''  <para>The encoding to use.</para>
    ''' </param>
    ''' <returns>
    '''  <para>string Xml document</para>
    ''' </returns>
    Public Overridable Overloads Function Serialize(ByVal encoding As System.Text.Encoding) As String
        ' Same memory-stream round trip as the class above. With Item set to a String, the result
        ' holds a single nameJuristischePerson child containing that text.
        Dim rReader As System.IO.StreamReader = Nothing
        Dim rMemStream As System.IO.MemoryStream = Nothing

        Try

            rMemStream = New System.IO.MemoryStream()
            Dim settings As System.Xml.XmlWriterSettings
            settings = New System.Xml.XmlWriterSettings()
            ' Must match the encoding passed to the StreamReader below, or non-ASCII characters
            ' decode wrongly.
            settings.Encoding = encoding

            Dim writer As System.Xml.XmlWriter
            writer = System.Xml.XmlWriter.Create(rMemStream, settings)

            Serializer.Serialize(writer, Me)
            ' Rewinding is required before reading the bytes back; otherwise ReadToEnd returns an
            ' empty string.
            rMemStream.Seek(0, System.IO.SeekOrigin.Begin)

            rReader = New System.IO.StreamReader(rMemStream, encoding)

            Serialize = rReader.ReadToEnd()
        Finally

            ' Releases the reader and memory stream even when Serialize threw, for example on an
            ' unsupported Item type.
            If rReader IsNot Nothing Then
                rReader.Dispose()
            End If

            If rMemStream IsNot Nothing Then
                rMemStream.Dispose()
            End If

        End Try

    End Function

    ''' <summary>
    '''  Serializes current object into an Xml document
    ''' </summary>
    ''' <returns>
    '''  <para>string Xml document</para>
    ''' </returns>
    Public Overridable Overloads Function Serialize() As String
        ' UTF-8 is the default encoding for this class as well.
        Return Me.Serialize(System.Text.Encoding.UTF8)
    End Function

    ''' <summary>
    '''  Deserializes workflow markup into an object
    ''' </summary>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As XMeld.XMeld33.typeGesetzlicherVertreterName, ByRef exception As System.Exception) As Boolean

        ' Outputs are reset first, so a failed parse never leaves an older object in obj.
        exception = Nothing
        obj = Nothing

        Try
            ' Delegates to the throwing overload and turns any exception into a False result.
            obj = XMeld.XMeld33.typeGesetzlicherVertreterName.Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Discards the exception detail and keeps only the Boolean.
    ''' </summary>
    Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As XMeld.XMeld33.typeGesetzlicherVertreterName) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Throwing parser. XmlSerializer skips unknown elements by default, so a child named neither
    ''' nameJuristischePerson nor nameNatuerlichePerson leaves Item as Nothing rather than failing.
    ''' </summary>
    Public Shared Overloads Function Deserialize(ByVal input As String) As XMeld.XMeld33.typeGesetzlicherVertreterName
        Dim sr As System.IO.StringReader = Nothing
        Try

            sr = New System.IO.StringReader(input)
            ' The cast is needed because Deserialize returns Object.
            Deserialize = CType(XMeld.XMeld33.typeGesetzlicherVertreterName.Serializer.Deserialize(System.Xml.XmlReader.Create(sr)), XMeld.XMeld33.typeGesetzlicherVertreterName)
        Finally

            If sr IsNot Nothing Then
                sr.Dispose()
            End If

        End Try
    End Function

    ''' <summary>
    ''' Stream variant. The caller keeps ownership of s, which is not disposed here.
    ''' </summary>
    Public Shared Overloads Function Deserialize(ByVal s As System.IO.Stream) As XMeld.XMeld33.typeGesetzlicherVertreterName
        Return CType(XMeld.XMeld33.typeGesetzlicherVertreterName.Serializer.Deserialize(s), XMeld.XMeld33.typeGesetzlicherVertreterName)
    End Function

    ''' <summary>
    ''' Reporting wrapper: any exception from the throwing overload becomes False plus the ByRef
    ''' exception.
    ''' </summary>
    Public Overridable Overloads Function SaveToFile(fileName As String, encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
        exception = Nothing

        Try
            SaveToFile(fileName, encoding)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' UTF-8 variant of the reporting save.
    ''' </summary>
    Public Overridable Overloads Function SaveToFile(fileName As String, ByRef exception As System.Exception) As Boolean
        Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
    End Function

    ''' <summary>
    ''' Throwing UTF-8 save.
    ''' </summary>
    Public Overridable Overloads Sub SaveToFile(fileName As String)
        SaveToFile(fileName, System.Text.Encoding.UTF8)
    End Sub

    Public Overridable Overloads Sub SaveToFile(fileName As String, encoding As System.Text.Encoding)
        Dim streamWriter As System.IO.StreamWriter = Nothing

        Try
            ' Serialized before the file is opened, so a serialization failure, such as Item
            ' holding an unsupported type, leaves any existing file as it was.
            Dim xmlString As String = Serialize(encoding)
            ' Overwrites the target rather than appending, so the file holds exactly one document.
            streamWriter = New System.IO.StreamWriter(fileName, False, encoding)
            ' A trailing newline follows the closing tag.
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally

            If streamWriter IsNot Nothing Then
                streamWriter.Dispose()
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Resets both outputs, then maps any load or parse failure to False.
    ''' </summary>
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, encoding As System.Text.Encoding, ByRef obj As XMeld.XMeld33.typeGesetzlicherVertreterName, ByRef exception As System.Exception) As Boolean

        exception = Nothing
        obj = Nothing

        Try
            obj = XMeld.XMeld33.typeGesetzlicherVertreterName.LoadFromFile(fileName, encoding)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try

    End Function

    ''' <summary>
    ''' UTF-8 variant of the reporting load.
    ''' </summary>
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As XMeld.XMeld33.typeGesetzlicherVertreterName, ByRef exception As System.Exception) As Boolean
        Return XMeld.XMeld33.typeGesetzlicherVertreterName.LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
    End Function

    ''' <summary>
    ''' Keeps only the Boolean result.
    ''' </summary>
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As XMeld.XMeld33.typeGesetzlicherVertreterName) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Throwing UTF-8 load.
    ''' </summary>
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String) As XMeld.XMeld33.typeGesetzlicherVertreterName
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
    End Function

    ''' <summary>
    ''' Reads the whole file as text with the given encoding (a byte order mark overrides it) and
    ''' parses that text.
    ''' </summary>
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, encoding As System.Text.Encoding) As XMeld.XMeld33.typeGesetzlicherVertreterName
        Dim fs As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing

        Try

            ' The file must already exist; it is opened for reading only.
            fs = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(fs, encoding)

            Dim str As String = sr.ReadToEnd()

            ' The reader and file stream are closed here so the file is released before parsing.
            sr.Close()

            fs.Close()

            ' Parsing happens only after the file streams are closed; its exceptions still pass
            ' through the Finally block.
            Return Deserialize(str)

        Finally

            ' Covers the paths where an exception skipped the Close calls above.
            If fs IsNot Nothing Then
                fs.Dispose()
            End If

            If sr IsNot Nothing Then
                sr.Dispose()
            End If

        End Try
    End Function

End Class

''' <summary>
''' Wraps a single CodeGeschlecht value as the geschlecht child element. Both other classes in this
''' file with a geschlecht property hold this wrapper.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
 System.Serializable(),
 System.Diagnostics.DebuggerStepThroughAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(TypeName := "type.Geschlecht", [Namespace]:="http://www.osci.de/xmeld33")>
Public Class typeGeschlecht

    ''' <summary>
    ''' Gets a new CodeGeschlecht in the constructor, so the property is not Nothing on a fresh
    ''' instance.
    ''' </summary>
    Private mgeschlecht As XMeld.XMeld33.CodeGeschlecht

    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

    ''' <summary>
    ''' XmlSerializer calls this constructor when parsing too, so a document without a geschlecht
    ''' child still yields a non-Nothing value.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.mgeschlecht = New XMeld.XMeld33.CodeGeschlecht()
    End Sub

    ''' <summary>
    ''' Setting Nothing leaves out the child element when serializing.
    ''' </summary>
    Public Property geschlecht() As XMeld.XMeld33.CodeGeschlecht
        Get
            Return Me.mgeschlecht
        End Get
        Set
            Me.mgeschlecht = Value
        End Set
    End Property

    ''' <summary>
    ''' Per-class cache, built for typeGeschlecht on first use and reused afterwards.
    ''' </summary>
    Private Shared ReadOnly Property Serializer As System.Xml.Serialization.XmlSerializer
        Get
            If sSerializer Is Nothing Then
                sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(XMeld.XMeld33.typeGeschlecht))
            End If

            Return sSerializer
        End Get
    End Property

    ''' <summary>
    '''  Serializes current object into an Xml document
    ''' </summary>
    ''' <param name="encoding">
    '''  <para>The encoding to use.</para>
    ''' </param>
    ''' <returns>
    '''  <para>string Xml document</para>
    ''' </returns>
    Public Overridable Overloads Function Serialize(ByVal encoding As System.Text.Encoding) As String
        Dim rReader As System.IO.StreamReader = Nothing
        Dim rMemStream As System.IO.MemoryStream = Nothing

        Try

            rMemStream = New System.IO.MemoryStream()
            Dim settings As System.Xml.XmlWriterSettings
            settings = New System.Xml.XmlWriterSettings()
            ' The encoding is set on the writer and reused for decoding below; the two must agree.
            settings.Encoding = encoding

            Dim writer As System.Xml.XmlWriter
            writer = System.Xml.XmlWriter.Create(rMemStream, settings)

            Serializer.Serialize(writer, Me)
            ' Back to position 0 so the reader sees the bytes just written.
            rMemStream.Seek(0, System.IO.SeekOrigin.Begin)

            rReader = New System.IO.StreamReader(rMemStream, encoding)

            ' Returns the whole document, XML declaration included.
            Serialize = rReader.ReadToEnd()
        Finally

            If rReader IsNot Nothing Then
                rReader.Dispose()
            End If

            If rMemStream IsNot Nothing Then
                rMemStream.Dispose()
            End If

        End Try

    End Function

    ''' <summary>
    '''  Serializes current object into an Xml document
    ''' </summary>
    ''' <returns>
    '''  <para>string Xml document</para>
    ''' </returns>
    Public Overridable Overloads Function Serialize() As String
        ' UTF-8 default, as in the other classes.
        Return Me.Serialize(System.Text.Encoding.UTF8)
    End Function

    ''' <summary>
    '''  Deserializes workflow markup into an object
    ''' </summary>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As XMeld.XMeld33.typeGeschlecht, ByRef exception As System.Exception) As Boolean

        ' Clears outputs first so that failure and success are told apart only by the return
        ' value.
        exception = Nothing
        obj = Nothing

        Try
            ' Any exception from the throwing overload is caught below.
            obj = XMeld.XMeld33.typeGeschlecht.Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Exception detail is dropped; check the Boolean before using obj.
    ''' </summary>
    Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As XMeld.XMeld33.typeGeschlecht) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Overloads Function Deserialize(ByVal input As String) As XMeld.XMeld33.typeGeschlecht
        Dim sr As System.IO.StringReader = Nothing
        Try

            sr = New System.IO.StringReader(input)
            ' Parses from a string through an XmlReader and casts the Object result to
            ' typeGeschlecht.
            Deserialize = CType(XMeld.XMeld33.typeGeschlecht.Serializer.Deserialize(System.Xml.XmlReader.Create(sr)), XMeld.XMeld33.typeGeschlecht)
        Finally

            If sr IsNot Nothing Then
                sr.Dispose()
            End If

        End Try
    End Function

    Public Shared Overloads Function Deserialize(ByVal s As System.IO.Stream) As XMeld.XMeld33.typeGeschlecht
        ' Does not dispose s; the caller owns the stream.
        Return CType(XMeld.XMeld33.typeGeschlecht.Serializer.Deserialize(s), XMeld.XMeld33.typeGeschlecht)
    End Function

    ''' <summary>
    ''' Turns any save failure into False, with the cause in exception.
    ''' </summary>
    Public Overridable Overloads Function SaveToFile(fileName As String, encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
        exception = Nothing

        Try
            SaveToFile(fileName, encoding)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Overridable Overloads Function SaveToFile(fileName As String, ByRef exception As System.Exception) As Boolean
        ' UTF-8 variant of the reporting save.
        Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
    End Function

    Public Overridable Overloads Sub SaveToFile(fileName As String)
        ' Throwing UTF-8 save.
        SaveToFile(fileName, System.Text.Encoding.UTF8)
    End Sub

    Public Overridable Overloads Sub SaveToFile(fileName As String, encoding As System.Text.Encoding)
        Dim streamWriter As System.IO.StreamWriter = Nothing

        Try
            ' Serialization completes before the file is created or truncated.
            Dim xmlString As String = Serialize(encoding)
            ' append set to False means an existing file is replaced.
            streamWriter = New System.IO.StreamWriter(fileName, False, encoding)
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally

            If streamWriter IsNot Nothing Then
                streamWriter.Dispose()
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Resets outputs, then reports any load failure as False.
    ''' </summary>
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, encoding As System.Text.Encoding, ByRef obj As XMeld.XMeld33.typeGeschlecht, ByRef exception As System.Exception) As Boolean

        exception = Nothing
        obj = Nothing

        Try
            obj = XMeld.XMeld33.typeGeschlecht.LoadFromFile(fileName, encoding)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try

    End Function

    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As XMeld.XMeld33.typeGeschlecht, ByRef exception As System.Exception) As Boolean
        ' UTF-8 variant of the reporting load.
        Return XMeld.XMeld33.typeGeschlecht.LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
    End Function

    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As XMeld.XMeld33.typeGeschlecht) As Boolean
        Dim exception As System.Exception = Nothing
        ' Keeps only the Boolean result.
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Overloads Shared Function LoadFromFile(ByVal fileName As String) As XMeld.XMeld33.typeGeschlecht
        ' Throwing UTF-8 load.
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
    End Function

    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, encoding As System.Text.Encoding) As XMeld.XMeld33.typeGeschlecht
        Dim fs As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing

        Try

            ' Throws when the file does not exist, because FileMode.Open never creates one.
            fs = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(fs, encoding)

            ' Reads all text at once; a byte order mark in the file overrides the encoding
            ' argument.
            Dim str As String = sr.ReadToEnd()

            ' Streams are closed before parsing so no file handle stays open during it.
            sr.Close()

            fs.Close()

            ' Parse errors propagate from here after the Finally block runs.
            Return Deserialize(str)

        Finally

            ' Matters only when an exception skipped the Close calls.
            If fs IsNot Nothing Then
                fs.Dispose()
            End If

            If sr IsNot Nothing Then
                sr.Dispose()
            End If

        End Try
    End Function

End Class

''' <summary>
''' Holds the data of type.Personensuche.Abrufdaten.Partner: a partnerschaftstyp code, name, geburt,
''' geschlecht, any number of wohnung entries and sterbetag.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
 System.Serializable(),
 System.Diagnostics.DebuggerStepThroughAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(TypeName := "type.Personensuche.Abrufdaten.Partner", [Namespace]:="http://www.osci.de/xmeld33")>
Public Class typePersonensucheAbrufdatenPartner

    Private mpartnerschaftstyp As XMeld.XMeld33.CodeEhegatteoderLebenspartner

    Private mname As XMeld.XMeld33.typeNameNatuerlichePersonPartner

    Private mgeburt As XMeld.XMeld33.typeGeburtsdatum

    Private mgeschlecht As XMeld.XMeld33.typeGeschlecht

    ''' <summary>
    ''' Ordered list of wohnung entries. It may be empty, and the constructor ensures it is not
    ''' Nothing on a new instance.
    ''' </summary>
    Private mwohnung As System.Collections.Generic.List(Of XMeld.XMeld33.typePersonensucheAbrufdatenPartnerWohnung)

    Private msterbetag As XMeld.XMeld33.typeSterbetag

    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

    ''' <summary>
    ''' As in the other classes with a constructor, every child is created here, so a new or parsed
    ''' instance has objects in these properties even where the input lacked the element.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.msterbetag = New XMeld.XMeld33.typeSterbetag()
        ' A ready list lets callers Add entries without creating it first.
        Me.mwohnung = New System.Collections.Generic.List(Of XMeld.XMeld33.typePersonensucheAbrufdatenPartnerWohnung)()
        Me.mgeschlecht = New XMeld.XMeld33.typeGeschlecht()
        Me.mgeburt = New XMeld.XMeld33.typeGeburtsdatum()
        Me.mname = New XMeld.XMeld33.typeNameNatuerlichePersonPartner()
        Me.mpartnerschaftstyp = New XMeld.XMeld33.CodeEhegatteoderLebenspartner()
    End Sub

    Public Property partnerschaftstyp() As XMeld.XMeld33.CodeEhegatteoderLebenspartner
        Get
            Return Me.mpartnerschaftstyp
        End Get
        Set
            Me.mpartnerschaftstyp = Value
        End Set
    End Property

    Public Property name() As XMeld.XMeld33.typeNameNatuerlichePersonPartner
        Get
            Return Me.mname
        End Get
        Set
            Me.mname = Value
        End Set
    End Property

    Public Property geburt() As XMeld.XMeld33.typeGeburtsdatum
        Get
            Return Me.mgeburt
        End Get
        Set
            Me.mgeburt = Value
        End Set
    End Property

    Public Property geschlecht() As XMeld.XMeld33.typeGeschlecht
        Get
            Return Me.mgeschlecht
        End Get
        Set
            Me.mgeschlecht = Value
        End Set
    End Property

    ''' <summary>
    ''' XmlElement on a list makes each entry a repeated wohnung element directly inside the parent
    ''' element, with no wrapping container. A list of three entries writes three sibling wohnung
    ''' elements; an empty list writes none.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("wohnung")>
    Public Property wohnung() As System.Collections.Generic.List(Of XMeld.XMeld33.typePersonensucheAbrufdatenPartnerWohnung)
        Get
            Return Me.mwohnung
        End Get
        Set
            ' Assigning Nothing also writes no wohnung elements, but callers that Add through this
            ' property then need to assign a list first.
            Me.mwohnung = Value
        End Set
    End Property

    Public Property sterbetag() As XMeld.XMeld33.typeSterbetag
        Get
            Return Me.msterbetag
        End Get
        Set
            Me.msterbetag = Value
        End Set
    End Property

    ''' <summary>
    ''' Per-class cache, built for typePersonensucheAbrufdatenPartner on first use.
    ''' </summary>
    Private Shared ReadOnly Property Serializer As System.Xml.Serialization.XmlSerializer
        Get
            If sSerializer Is Nothing Then
                sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(XMeld.XMeld33.typePersonensucheAbrufdatenPartner))
            End If

            Return sSerializer
        End Get
    End Property

    ''' <summary>
    '''  Serializes current object into an Xml document
    ''' </summary>
    ''' <param name="encoding">
    '''  <para>The encoding to use.</para>
    ''' </param>
    ''' <returns>
    '''  <para>string Xml document</para>
    ''' </returns>
    Public Overridable Overloads Function Serialize(ByVal encoding As System.Text.Encoding) As String
        Dim rReader As System.IO.StreamReader = Nothing
        Dim rMemStream As System.IO.MemoryStream = Nothing

        Try

            rMemStream = New System.IO.MemoryStream()
            Dim settings As System.Xml.XmlWriterSettings
            settings = New System.Xml.XmlWriterSettings()
            ' The writer's encoding must match the decoding encoding used below.
            settings.Encoding = encoding

            Dim writer As System.Xml.XmlWriter
            writer = System.Xml.XmlWriter.Create(rMemStream, settings)

            ' Writes the children in declaration order, with the wohnung entries in list order.
            Serializer.Serialize(writer, Me)
            ' Rewind required, or the result would be empty.
            rMemStream.Seek(0, System.IO.SeekOrigin.Begin)

            rReader = New System.IO.StreamReader(rMemStream, encoding)

            Serialize = rReader.ReadToEnd()
        Finally

            If rReader IsNot Nothing Then
                rReader.Dispose()
            End If

            If rMemStream IsNot Nothing Then
                rMemStream.Dispose()
            End If

        End Try

    End Function

    ''' <summary>
    '''  Serializes current object into an Xml document
    ''' </summary>
    ''' <returns>
    '''  <para>string Xml document</para>
    ''' </returns>
    Public Overridable Overloads Function Serialize() As String
        ' UTF-8 default.
        Return Me.Serialize(System.Text.Encoding.UTF8)
    End Function

    ''' <summary>
    '''  Deserializes workflow markup into an object
    ''' </summary>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As XMeld.XMeld33.typePersonensucheAbrufdatenPartner, ByRef exception As System.Exception) As Boolean

        ' Outputs are cleared first; on failure obj stays Nothing.
        exception = Nothing
        obj = Nothing

        Try
            ' Delegates to the throwing overload; any exception it raises becomes a False result.
            obj = XMeld.XMeld33.typePersonensucheAbrufdatenPartner.Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Exception detail is discarded.
    ''' </summary>
    Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As XMeld.XMeld33.typePersonensucheAbrufdatenPartner) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Overloads Function Deserialize(ByVal input As String) As XMeld.XMeld33.typePersonensucheAbrufdatenPartner
        Dim sr As System.IO.StringReader = Nothing
        Try

            sr = New System.IO.StringReader(input)
            ' The cast is needed because XmlSerializer.Deserialize returns Object.
            Deserialize = CType(XMeld.XMeld33.typePersonensucheAbrufdatenPartner.Serializer.Deserialize(System.Xml.XmlReader.Create(sr)), XMeld.XMeld33.typePersonensucheAbrufdatenPartner)
        Finally

            If sr IsNot Nothing Then
                sr.Dispose()
            End If

        End Try
    End Function

    Public Shared Overloads Function Deserialize(ByVal s As System.IO.Stream) As XMeld.XMeld33.typePersonensucheAbrufdatenPartner
        ' The caller owns s; it is not disposed here.
        Return CType(XMeld.XMeld33.typePersonensucheAbrufdatenPartner.Serializer.Deserialize(s), XMeld.XMeld33.typePersonensucheAbrufdatenPartner)
    End Function

    ''' <summary>
    ''' Reporting wrapper around the throwing save.
    ''' </summary>
    Public Overridable Overloads Function SaveToFile(fileName As String, encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
        exception = Nothing

        Try
            SaveToFile(fileName, encoding)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Overridable Overloads Function SaveToFile(fileName As String, ByRef exception As System.Exception) As Boolean
        Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
    End Function

    Public Overridable Overloads Sub SaveToFile(fileName As String)
        SaveToFile(fileName, System.Text.Encoding.UTF8)
    End Sub

    Public Overridable Overloads Sub SaveToFile(fileName As String, encoding As System.Text.Encoding)
        Dim streamWriter As System.IO.StreamWriter = Nothing

        Try
            ' Built before the file is opened, so a failure here leaves the existing file intact.
            Dim xmlString As String = Serialize(encoding)
            ' Replaces an existing file rather than appending.
            streamWriter = New System.IO.StreamWriter(fileName, False, encoding)
            ' Adds a trailing newline after the document.
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally

            If streamWriter IsNot Nothing Then
                streamWriter.Dispose()
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Resets outputs and maps any read or parse error to False.
    ''' </summary>
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, encoding As System.Text.Encoding, ByRef obj As XMeld.XMeld33.typePersonensucheAbrufdatenPartner, ByRef exception As System.Exception) As Boolean

        exception = Nothing
        obj = Nothing

        Try
            obj = XMeld.XMeld33.typePersonensucheAbrufdatenPartner.LoadFromFile(fileName, encoding)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try

    End Function

    ''' <summary>
    ''' UTF-8 variant of the reporting load.
    ''' </summary>
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As XMeld.XMeld33.typePersonensucheAbrufdatenPartner, ByRef exception As System.Exception) As Boolean
        Return XMeld.XMeld33.typePersonensucheAbrufdatenPartner.LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
    End Function

    ''' <summary>
    ''' Keeps only the Boolean result.
    ''' </summary>
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As XMeld.XMeld33.typePersonensucheAbrufdatenPartner) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Overloads Shared Function LoadFromFile(ByVal fileName As String) As XMeld.XMeld33.typePersonensucheAbrufdatenPartner
        ' Throwing UTF-8 load.
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
    End Function

    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, encoding As System.Text.Encoding) As XMeld.XMeld33.typePersonensucheAbrufdatenPartner
        Dim fs As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing

        Try

            ' The file must exist; it is opened read-only.
            fs = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(fs, encoding)

            Dim str As String = sr.ReadToEnd()

            ' Closing before parsing releases the file while the text is deserialized.
            sr.Close()

            fs.Close()

            ' Errors from parsing propagate after Finally has run.
            Return Deserialize(str)

        Finally

            ' Covers only paths where an exception skipped the Close calls.
            If fs IsNot Nothing Then
                fs.Dispose()
            End If

            If sr IsNot Nothing Then
                sr.Dispose()
            End If

        End Try
    End Function

End Class
