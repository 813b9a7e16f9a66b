Option Explicit On
Option Strict On

'Hinweis: Sämtliche Eigenschaften, die mit "ShouldSerialize" beginnen, werden für die XML-Serialisierung benötigt.

'''---------------------------------------------------------------------------------------
''' <summary>
'''   Gerichtsvollzieher (0071035)
''' </summary>
'''---------------------------------------------------------------------------------------
<Serializable()>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>
<System.ComponentModel.DesignerCategoryAttribute("code")>
<System.Xml.Serialization.XmlTypeAttribute([TypeName]:="Type.VSTR.Gerichtsvollzieher", [Namespace]:="http://www.xjustiz.de")>
Public Class TypeVSTRGerichtsvollzieher
    '''---------------------------------------------------------------------------------------
    ''' <remarks/>
    '''---------------------------------------------------------------------------------------
    Public Property dienstbezeichnung() As CodeVSTRGerichtsvollzieherDienstbezeichnung
        Get
            ' Plain pass-through with no validation; the serializer reads and writes the code
            ' object through this getter and setter.
            return Me.mdienstbezeichnung
        End Get
        Set
            Me.mdienstbezeichnung = value
        End Set
    End Property
    ''' <summary>
    ''' Backing field for dienstbezeichnung, Nothing until assigned;
    ''' ShouldSerializedienstbezeichnung tests this field directly, so a Nothing value produces no
    ''' element at all rather than an empty one.
    ''' </summary>
    Private mdienstbezeichnung As CodeVSTRGerichtsvollzieherDienstbezeichnung
    '''---------------------------------------------------------------------------------------
    ''' <remarks/>
    '''---------------------------------------------------------------------------------------
    Public Property vorname() As String
        Get
            return Me.mvorname
        End Get
        Set
            Me.mvorname = value
        End Set
    End Property
    ''' <summary>
    ''' Backing field for vorname; both Nothing and an empty string count as absent when
    ''' serializing, see ShouldSerializevorname.
    ''' </summary>
    Private mvorname As String
    '''---------------------------------------------------------------------------------------
    ''' <remarks/>
    '''---------------------------------------------------------------------------------------
    Public Property name() As String
        Get
            return Me.mname
        End Get
        Set
            Me.mname = value
        End Set
    End Property
    ''' <summary>
    ''' Backing field for name; reading a document that has no name element leaves it Nothing.
    ''' </summary>
    Private mname As String
    '''---------------------------------------------------------------------------------------
    ''' <remarks/>
    '''---------------------------------------------------------------------------------------
    Public Property amtsgericht() As CodeGDSGerichteTyp3
        Get
            return Me.mamtsgericht
        End Get
        Set
            Me.mamtsgericht = value
        End Set
    End Property
    ''' <summary>
    ''' Backing field for the court code object; Nothing means the amtsgericht element is omitted
    ''' from the output.
    ''' </summary>
    Private mamtsgericht As CodeGDSGerichteTyp3

    '''---------------------------------------------------------------------------------------
    ''' <summary>
    '''   XmlSerializer
    ''' </summary>
    '''---------------------------------------------------------------------------------------
    Private Shared ReadOnly Property SerializerXml() As Xml.Serialization.XmlSerializer
        Get
            ' Built on first access and then cached in the shared field, so every instance of this
            ' class reuses one serializer. Creating an XmlSerializer generates its reading and
            ' writing code for the type, and reusing it avoids repeating that work on every call.
            If _serializerXml Is Nothing Then
                ' The serializer is bound to this exact type: it only writes instances assignable
                ' to it, and Deserialize throws InvalidOperationException when the document's root
                ' element does not match this type's mapping.
                _serializerXml = new System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(TypeVSTRGerichtsvollzieher))
            End If
            ' Every Serialize and Deserialize call in this class goes through this one cached
            ' instance.
            Return _serializerXml
        End Get
    End Property
    ''' <exclude/>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

    '''---------------------------------------------------------------------------------------
    ''' <summary>
    '''   Bestimmt, ob die Eigenschaft 'dienstbezeichnung' bei der XML-Serialisierung ausgegeben
    '''   wird oder nicht.
    ''' </summary>
    '''---------------------------------------------------------------------------------------
    Public Overridable Function ShouldSerializedienstbezeichnung() As Boolean
        ' XmlSerializer calls ShouldSerialize<Name> before it writes property <Name> and skips the
        ' element when the method returns False. Object.Equals with Nothing is True only for a
        ' null reference, so the element is written whenever a code object is set.
        Return Not Object.Equals(Me.mdienstbezeichnung, Nothing)
    End Function
    '''---------------------------------------------------------------------------------------
    ''' <summary>
    '''   Bestimmt, ob die Eigenschaft 'amtsgericht' bei der XML-Serialisierung ausgegeben
    '''   wird oder nicht.
    ''' </summary>
    '''---------------------------------------------------------------------------------------
    Public Overridable Function ShouldSerializeamtsgericht() As Boolean
        ' Same rule for the court code: a Nothing amtsgericht produces no element.
        Return Not Object.Equals(Me.mamtsgericht, Nothing)
    End Function
    '''---------------------------------------------------------------------------------------
    ''' <summary>
    '''   Bestimmt, ob die Eigenschaft 'vorname' bei der XML-Serialisierung ausgegeben wird
    '''   oder nicht.
    ''' </summary>
    '''---------------------------------------------------------------------------------------
    Public Overridable Function ShouldSerializevorname() As Boolean
        ' Uses IsNullOrEmpty rather than a Nothing check, so a vorname set to an empty string is
        ' also dropped. After a round trip, such a value therefore comes back as Nothing, not as
        ' an empty string.
        Return Not String.IsNullOrEmpty(me.vorname)
    End Function
    '''---------------------------------------------------------------------------------------
    ''' <summary>
    '''   Bestimmt, ob die Eigenschaft 'name' bei der XML-Serialisierung ausgegeben wird oder
    '''   nicht.
    ''' </summary>
    '''---------------------------------------------------------------------------------------
    Public Overridable Function ShouldSerializename() As Boolean
        ' Same rule as for vorname: Nothing and an empty string both suppress the name element.
        Return Not String.IsNullOrEmpty(me.name)
    End Function
    '''---------------------------------------------------------------------------------------
    ''' <summary>
    '''   Serialisiert die Instanz mit dem XmlSerializer.
    ''' </summary>
    '''---------------------------------------------------------------------------------------
    Public Overridable Function Serialize() As String
        ' ret has no initial value; if any step below throws, the exception propagates to the
        ' caller and the Return at the end is never reached.
        Dim ret As String
        Dim sr As System.IO.StreamReader = Nothing
        Dim ms As System.IO.MemoryStream = Nothing
        Try
            ' The XML goes to memory first so the whole document can be returned as a single
            ' string.
            ms = New System.IO.MemoryStream()
            Dim settings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
            ' Two spaces per nesting level. With NewLineOnAttributes, each attribute, including
            ' namespace declarations, starts its own line. This changes only the layout, not the
            ' parsed content.
            settings.Indent = true
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = true
            ' Encoding is left at the XmlWriterSettings default, UTF-8, so the memory stream
            ' receives UTF-8 bytes.
            Dim w As Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, settings)
            ' Writes the whole object graph, asking the ShouldSerialize methods above which
            ' members to leave out.
            SerializerXml.Serialize(w, me)

            ' Writing leaves the stream position at the end. Rewinding to 0 lets the reader see
            ' the bytes just written; without this step, ReadToEnd would return an empty string.
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            ' The StreamReader detects the byte-order mark by default, so the UTF-8 preamble the
            ' writer emits is consumed and does not appear in the returned string.
            sr = New System.IO.StreamReader(ms)
            ret = sr.ReadToEnd
        Finally
            ' Disposing the reader also closes the MemoryStream it wraps. The separate ms.Dispose
            ' then has no further effect, but it still releases the stream when an exception
            ' occurred before the reader was created.
            If sr IsNot Nothing Then
                sr.Dispose
            End If
            If ms IsNot Nothing
                ms.Dispose()
            End If
        End Try
        ' Reached only when no exception occurred, so ret has been assigned by ReadToEnd.
        Return ret
    End Function

    '''---------------------------------------------------------------------------------------
    ''' <summary>
    '''   Deserialisiert den übergebenen String und gibt True zurück, wenn die Deserialisierung
    '''   erfolgreich war.
    ''' </summary>
    '''---------------------------------------------------------------------------------------
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeVSTRGerichtsvollzieher, ByRef exception As System.Exception) As Boolean
        ' Both ByRef outputs are cleared first, so the caller never sees a stale object or error
        ' from an earlier call; on failure, obj stays Nothing.
        exception = Nothing
        obj = Nothing
        Try
            ' Any exception from parsing is caught and handed back instead of thrown, including
            ' malformed XML and a root element the serializer does not expect.
            obj = Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            return false
        End Try
    End Function
    '''---------------------------------------------------------------------------------------
    ''' <summary>
    '''   Deserialisiert den übergebenen String und gibt True zurück, wenn die Deserialisierung
    '''   erfolgreich war.
    ''' </summary>
    '''---------------------------------------------------------------------------------------
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeVSTRGerichtsvollzieher) As Boolean
        ' The exception detail is discarded; the caller learns only success or failure from the
        ' Boolean.
        Dim exception As System.Exception = Nothing
        return Deserialize(input, obj, exception)
    End Function
    '''---------------------------------------------------------------------------------------
    ''' <summary>
    '''   Deserialisiert den übergebenen String.
    ''' </summary>
    '''---------------------------------------------------------------------------------------
    Public Shared Function Deserialize(ByVal input As String) As TypeVSTRGerichtsvollzieher
        Dim sr As System.IO.StringReader = Nothing
        Try
            ' A Nothing input makes the StringReader constructor throw ArgumentNullException. sr
            ' is then still Nothing, which is why the Finally block checks it before disposing.
            sr = new System.IO.StringReader(input)
            ' The serializer returns Object, and Option Strict On requires the explicit CType to
            ' this class's type.
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)),TypeVSTRGerichtsvollzieher)
        Finally
            If sr IsNot Nothing Then
                sr.Dispose
            End If
        End Try
    End Function
    '''---------------------------------------------------------------------------------------
    ''' <summary>
    '''   Deserialisiert den Inhalt des übergebenen Streams.
    ''' </summary>
    '''---------------------------------------------------------------------------------------
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As TypeVSTRGerichtsvollzieher
        ' Reads from the stream's current position, and this method does not dispose the stream;
        ' the caller keeps ownership and must close it.
        Return CType(SerializerXml.Deserialize(s),TypeVSTRGerichtsvollzieher)
    End Function
    ''' <inheritdoc cref="SaveToFile(String)"/>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        ' Calls the Overridable SaveToFile(String), so an override in a derived class is what
        ' actually runs here.
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    '''---------------------------------------------------------------------------------------
    ''' <summary>
    '''   Speichert die Instanz mit dem XmlSerializer.
    ''' </summary>
    '''---------------------------------------------------------------------------------------
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        ' sw stays Nothing until the file is opened, so the Finally block can tell whether there
        ' is anything to release.
        Dim sw As System.IO.StreamWriter = Nothing
        Try
            ' Serialization runs before the file is touched, so a serialization error leaves any
            ' existing file unchanged.
            Dim output As String = Serialize()
            Dim fi As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            ' CreateText creates the file or truncates an existing one and writes UTF-8 text; a
            ' missing directory or missing permission throws at this point.
            sw = fi.CreateText()
            ' WriteLine appends a line break after the document, so the file ends with a newline
            ' that Serialize's string does not contain.
            sw.WriteLine(output)
            ' Close flushes the text to the file; the Dispose in Finally only matters when
            ' WriteLine threw before Close was reached.
            sw.Close()
        Finally
            If sw IsNot Nothing Then
                sw.Dispose()
            End If
        End Try
    End Sub
    ''' <inheritdoc cref="LoadFromFile(String)"/>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeVSTRGerichtsvollzieher, ByRef exception As System.Exception) As Boolean
        ' Same contract as the Deserialize wrapper: both outputs are reset, every exception is
        ' caught, and obj is Nothing on failure.
        exception = Nothing
        obj = Nothing
        Try
            ' A missing file ends up here as a FileNotFoundException, returned in exception.
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    ''' <inheritdoc cref="LoadFromFile(String)"/>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeVSTRGerichtsvollzieher) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    '''---------------------------------------------------------------------------------------
    ''' <summary>
    '''   Lädt eine XML-Datei mit dem XmlSerializer.
    ''' </summary>
    '''---------------------------------------------------------------------------------------
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeVSTRGerichtsvollzieher
        Dim fs As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            ' FileMode.Open requires the file to exist, and FileAccess.Read lets a read-only file
            ' be loaded.
            fs = new System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = new System.IO.StreamReader(fs)
            ' The whole file is decoded into a string first, so the StreamReader decides the text
            ' encoding (from a byte-order mark, or UTF-8 by default), not the encoding named in
            ' the XML declaration.
            Dim xmlString As String = sr.ReadToEnd()
            ' Closing the reader also closes fs. The second Close and the Dispose calls in Finally
            ' repeat harmlessly and cover the paths where an exception skipped these lines.
            sr.Close()
            fs.Close()
            ' Parsing starts only after both file handles are closed, so the file is released even
            ' when the XML turns out to be invalid.
            Return Deserialize(xmlString)
        Finally
            If fs IsNot Nothing Then
                fs.Dispose()
            End If
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function
End Class

'''---------------------------------------------------------------------------------------
''' <summary>
'''   Dienstbezeichnung eines Vollstreckungsorgans
''' </summary>
'''---------------------------------------------------------------------------------------
<Serializable()>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>
<System.ComponentModel.DesignerCategoryAttribute("code")>
<System.Xml.Serialization.XmlTypeAttribute([TypeName]:="Code.VSTR.Gerichtsvollzieher.Dienstbezeichnung", [Namespace]:="http://www.xjustiz.de")>
Public Class CodeVSTRGerichtsvollzieherDienstbezeichnung
    Inherits Code

    '''---------------------------------------------------------------------------------------
    ''' <summary>
    '''   XmlSerializer
    ''' </summary>
    '''---------------------------------------------------------------------------------------
    Private Shared ReadOnly Property SerializerXml() As Xml.Serialization.XmlSerializer
        Get
            ' Bound to this derived type rather than to Code, so the mapping covers the public
            ' members inherited from Code under this class's own XmlType name.
            If _serializerXml Is Nothing Then
                _serializerXml = new System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeVSTRGerichtsvollzieherDienstbezeichnung))
            End If
            Return _serializerXml
        End Get
    End Property
    ''' <exclude/>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

    '''---------------------------------------------------------------------------------------
    ''' <summary>
    '''   Serialisiert die Instanz mit dem XmlSerializer.
    ''' </summary>
    '''---------------------------------------------------------------------------------------
    Public Overridable Shadows Function Serialize() As String
        ' Shadows hides any member of the same name inherited from Code. A call made through a
        ' variable typed as Code does not reach this method; only calls through this class or its
        ' subclasses do.
        Dim ret As String
        Dim sr As System.IO.StreamReader = Nothing
        Dim ms As System.IO.MemoryStream = Nothing
        Try
            ms = New System.IO.MemoryStream()
            Dim settings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
            settings.Indent = true
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = true
            Dim w As Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, settings)
            ' Uses this class's shared serializer, so the root is written with the mapping of
            ' CodeVSTRGerichtsvollzieherDienstbezeichnung.
            SerializerXml.Serialize(w, me)

            ' The writer leaves the position at the end of the stream; without rewinding, the
            ' reader would get nothing back.
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            sr = New System.IO.StreamReader(ms)
            ret = sr.ReadToEnd
        Finally
            If sr IsNot Nothing Then
                sr.Dispose
            End If
            If ms IsNot Nothing
                ms.Dispose()
            End If
        End Try
        Return ret
    End Function

    '''---------------------------------------------------------------------------------------
    ''' <summary>
    '''   Deserialisiert den übergebenen String und gibt True zurück, wenn die Deserialisierung
    '''   erfolgreich war.
    ''' </summary>
    '''---------------------------------------------------------------------------------------
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeVSTRGerichtsvollzieherDienstbezeichnung, ByRef exception As System.Exception) As Boolean
        ' Resetting both outputs before the attempt means a failed parse never leaves a half-built
        ' object in obj.
        exception = Nothing
        obj = Nothing
        Try
            ' Delegates to Deserialize(String) below; whatever that throws is returned through
            ' exception.
            obj = Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            return false
        End Try
    End Function
    '''---------------------------------------------------------------------------------------
    ''' <summary>
    '''   Deserialisiert den übergebenen String und gibt True zurück, wenn die Deserialisierung
    '''   erfolgreich war.
    ''' </summary>
    '''---------------------------------------------------------------------------------------
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeVSTRGerichtsvollzieherDienstbezeichnung) As Boolean
        Dim exception As System.Exception = Nothing
        return Deserialize(input, obj, exception)
    End Function
    '''---------------------------------------------------------------------------------------
    ''' <summary>
    '''   Deserialisiert den übergebenen String.
    ''' </summary>
    '''---------------------------------------------------------------------------------------
    Public Shared Function Deserialize(ByVal input As String) As CodeVSTRGerichtsvollzieherDienstbezeichnung
        Dim sr As System.IO.StringReader = Nothing
        Try
            sr = new System.IO.StringReader(input)
            ' An XmlReader wraps the StringReader so the serializer parses the in-memory text;
            ' Option Strict requires the cast from Object.
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)),CodeVSTRGerichtsvollzieherDienstbezeichnung)
        Finally
            If sr IsNot Nothing Then
                sr.Dispose
            End If
        End Try
    End Function
    '''---------------------------------------------------------------------------------------
    ''' <summary>
    '''   Deserialisiert den Inhalt des übergebenen Streams.
    ''' </summary>
    '''---------------------------------------------------------------------------------------
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As CodeVSTRGerichtsvollzieherDienstbezeichnung
        ' No reader is wrapped here: the serializer reads straight from s and leaves it open for
        ' the caller.
        Return CType(SerializerXml.Deserialize(s),CodeVSTRGerichtsvollzieherDienstbezeichnung)
    End Function
    ''' <inheritdoc cref="SaveToFile(String)"/>
    Public Overridable Shadows Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            ' Because SaveToFile(String) in this class also shadows, this call binds to this
            ' class's version, which serializes with the derived serializer.
            SaveToFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    '''---------------------------------------------------------------------------------------
    ''' <summary>
    '''   Speichert die Instanz mit dem XmlSerializer.
    ''' </summary>
    '''---------------------------------------------------------------------------------------
    Public Overridable Shadows Sub SaveToFile(ByVal fileName As String)
        Dim sw As System.IO.StreamWriter = Nothing
        Try
            ' Resolved within this class, so it calls the shadowing Serialize above, not a
            ' Serialize from Code.
            Dim output As String = Serialize()
            Dim fi As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            ' Overwrites an existing file of the same name without asking.
            sw = fi.CreateText()
            sw.WriteLine(output)
            sw.Close()
        Finally
            If sw IsNot Nothing Then
                sw.Dispose()
            End If
        End Try
    End Sub
    ''' <inheritdoc cref="LoadFromFile(String)"/>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeVSTRGerichtsvollzieherDienstbezeichnung, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' A missing or unreadable file and invalid XML all end here as a caught exception with
            ' obj left Nothing.
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    ''' <inheritdoc cref="LoadFromFile(String)"/>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeVSTRGerichtsvollzieherDienstbezeichnung) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    '''---------------------------------------------------------------------------------------
    ''' <summary>
    '''   Lädt eine XML-Datei mit dem XmlSerializer.
    ''' </summary>
    '''---------------------------------------------------------------------------------------
    Public Shared Function LoadFromFile(ByVal fileName As String) As CodeVSTRGerichtsvollzieherDienstbezeichnung
        Dim fs As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            fs = new System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = new System.IO.StreamReader(fs)
            ' The full text is read into memory before parsing, so the file handle can be closed
            ' before Deserialize runs.
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            ' Parses from the string through this class's own Deserialize(String), and so with the
            ' derived type's serializer.
            Return Deserialize(xmlString)
        Finally
            If fs IsNot Nothing Then
                fs.Dispose()
            End If
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function
End Class

'''---------------------------------------------------------------------------------------
''' <summary>
'''   Eintragungsanordnung Schuldnerverzeichnis, allgemein
''' </summary>
'''---------------------------------------------------------------------------------------
<Serializable()>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>
<System.ComponentModel.DesignerCategoryAttribute("code")>
<System.Xml.Serialization.XmlIncludeAttribute(GetType(TypeVSTREintragungsanordnungSchuldnerverzeichnisPortal))>
<System.Xml.Serialization.XmlIncludeAttribute(GetType(TypeVSTREintragungsanordnungSchuldnerverzeichnis))>
<System.Xml.Serialization.XmlTypeAttribute([TypeName]:="Type.VSTR.Eintragungsanordnung.Allgemein", [Namespace]:="http://www.xjustiz.de")>
Public Class TypeVSTREintragungsanordnungAllgemein
    '''---------------------------------------------------------------------------------------
    ''' <remarks/>
    '''---------------------------------------------------------------------------------------
    <System.Xml.Serialization.XmlElementAttribute("auswahl_anordnungsbehoerde.eintragungsgrund")>
    Public Property auswahl_anordnungsbehoerdeeintragungsgrund() As TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrund
        Get
            return Me.mauswahl_anordnungsbehoerdeeintragungsgrund
        End Get
        Set
            Me.mauswahl_anordnungsbehoerdeeintragungsgrund = value
        End Set
    End Property
    ''' <summary>
    ''' Backing field for the choice wrapper. The XmlElement attribute on the property maps it to
    ''' the dotted element name auswahl_anordnungsbehoerde.eintragungsgrund, which is needed because
    ''' a dot cannot appear in a VB identifier.
    ''' </summary>
    Private mauswahl_anordnungsbehoerdeeintragungsgrund As TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrund
    '''---------------------------------------------------------------------------------------
    ''' <remarks/>
    '''---------------------------------------------------------------------------------------
    <System.Xml.Serialization.XmlElementAttribute("aktenzeichen.eintragungsanordnung")>
    Public Property aktenzeicheneintragungsanordnung() As TypeGDSAktenzeichen
        Get
            return Me.maktenzeicheneintragungsanordnung
        End Get
        Set
            Me.maktenzeicheneintragungsanordnung = value
        End Set
    End Property
    ''' <summary>
    ''' Backing field for the case-number object, which is written under the element name
    ''' aktenzeichen.eintragungsanordnung.
    ''' </summary>
    Private maktenzeicheneintragungsanordnung As TypeGDSAktenzeichen
    '''---------------------------------------------------------------------------------------
    ''' <remarks/>
    '''---------------------------------------------------------------------------------------
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>
    Public Property datumDerEintragungsanordnung() As Date
        Get
            ' DataType date makes the serializer write only the calendar date in xsd:date form.
            ' Any time of day in the value is not written and comes back as midnight after a round
            ' trip.
            return Me.mdatumDerEintragungsanordnung
        End Get
        Set
            Me.mdatumDerEintragungsanordnung = value
            Me._shouldSerializedatumDerEintragungsanordnung = true
        End Set
    End Property
    ''' <summary>
    ''' Date is a value type, so this field holds the default Date, not Nothing, until it is
    ''' assigned.
    ''' </summary>
    Private mdatumDerEintragungsanordnung As Date
    Private _shouldSerializedatumDerEintragungsanordnung As Boolean


    '''---------------------------------------------------------------------------------------
    ''' <summary>
    '''   XmlSerializer
    ''' </summary>
    '''---------------------------------------------------------------------------------------
    Private Shared ReadOnly Property SerializerXml() As Xml.Serialization.XmlSerializer
        Get
            ' Built for this base type. Because of the two XmlInclude attributes on the class, it
            ' also accepts instances of the listed subclasses and writes them with an xsi:type
            ' attribute naming the actual type.
            If _serializerXml Is Nothing Then
                _serializerXml = new System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(TypeVSTREintragungsanordnungAllgemein))
            End If
            Return _serializerXml
        End Get
    End Property
    ''' <exclude/>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

    '''---------------------------------------------------------------------------------------
    ''' <summary>
    '''   Bestimmt, ob die Eigenschaft 'datumDerEintragungsanordnung' bei der XML-Serialisierung
    '''   ausgegeben wird oder nicht.
    ''' </summary>
    '''---------------------------------------------------------------------------------------
    Public Overridable Function ShouldSerializedatumDerEintragungsanordnung() As Boolean
        Return Not Object.Equals(Me.mdatumDerEintragungsanordnung, Nothing)
    End Function
    '''---------------------------------------------------------------------------------------
    ''' <summary>
    '''   Bestimmt, ob die Eigenschaft 'auswahl_anordnungsbehoerdeeintragungsgrund' bei der
    '''   XML-Serialisierung ausgegeben wird oder nicht.
    ''' </summary>
    '''---------------------------------------------------------------------------------------
    Public Overridable Function ShouldSerializeauswahl_anordnungsbehoerdeeintragungsgrund() As Boolean
        ' Omits the choice element only when no wrapper object is set. A wrapper whose Item is
        ' Nothing is still written, as an empty element.
        Return Not Object.Equals(Me.mauswahl_anordnungsbehoerdeeintragungsgrund, Nothing)
    End Function
    '''---------------------------------------------------------------------------------------
    ''' <summary>
    '''   Bestimmt, ob die Eigenschaft 'aktenzeicheneintragungsanordnung' bei der XML-Serialisierung
    '''   ausgegeben wird oder nicht.
    ''' </summary>
    '''---------------------------------------------------------------------------------------
    Public Overridable Function ShouldSerializeaktenzeicheneintragungsanordnung() As Boolean
        ' A Nothing case number means no aktenzeichen.eintragungsanordnung element is written.
        Return Not Object.Equals(Me.maktenzeicheneintragungsanordnung, Nothing)
    End Function
    '''---------------------------------------------------------------------------------------
    ''' <summary>
    '''   Serialisiert die Instanz mit dem XmlSerializer.
    ''' </summary>
    '''---------------------------------------------------------------------------------------
    Public Overridable Function Serialize() As String
        Dim ret As String
        Dim sr As System.IO.StreamReader = Nothing
        Dim ms As System.IO.MemoryStream = Nothing
        Try
            ms = New System.IO.MemoryStream()
            Dim settings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
            settings.Indent = true
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = true
            Dim w As Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, settings)
            ' When Me is one of the included subclasses and that subclass does not override
            ' Serialize, this base serializer still handles it and marks the root with xsi:type.
            SerializerXml.Serialize(w, me)

            ms.Seek(0, System.IO.SeekOrigin.Begin)
            sr = New System.IO.StreamReader(ms)
            ' The StreamReader decodes the rewound UTF-8 bytes into the string that the caller
            ' receives.
            ret = sr.ReadToEnd
        Finally
            If sr IsNot Nothing Then
                sr.Dispose
            End If
            If ms IsNot Nothing
                ms.Dispose()
            End If
        End Try
        Return ret
    End Function

    '''---------------------------------------------------------------------------------------
    ''' <summary>
    '''   Deserialisiert den übergebenen String und gibt True zurück, wenn die Deserialisierung
    '''   erfolgreich war.
    ''' </summary>
    '''---------------------------------------------------------------------------------------
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeVSTREintragungsanordnungAllgemein, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' Failures in the string overload below, such as a root element that matches neither
            ' this type nor an included subclass, are captured rather than thrown.
            obj = Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            return false
        End Try
    End Function
    '''---------------------------------------------------------------------------------------
    ''' <summary>
    '''   Deserialisiert den übergebenen String und gibt True zurück, wenn die Deserialisierung
    '''   erfolgreich war.
    ''' </summary>
    '''---------------------------------------------------------------------------------------
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeVSTREintragungsanordnungAllgemein) As Boolean
        Dim exception As System.Exception = Nothing
        return Deserialize(input, obj, exception)
    End Function
    '''---------------------------------------------------------------------------------------
    ''' <summary>
    '''   Deserialisiert den übergebenen String.
    ''' </summary>
    '''---------------------------------------------------------------------------------------
    Public Shared Function Deserialize(ByVal input As String) As TypeVSTREintragungsanordnungAllgemein
        Dim sr As System.IO.StringReader = Nothing
        Try
            sr = new System.IO.StringReader(input)
            ' An xsi:type attribute naming one of the included subclasses makes the serializer
            ' create that subclass. The CType to this base type then succeeds, and the caller
            ' receives the derived object.
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)),TypeVSTREintragungsanordnungAllgemein)
        Finally
            If sr IsNot Nothing Then
                sr.Dispose
            End If
        End Try
    End Function
    '''---------------------------------------------------------------------------------------
    ''' <summary>
    '''   Deserialisiert den Inhalt des übergebenen Streams.
    ''' </summary>
    '''---------------------------------------------------------------------------------------
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As TypeVSTREintragungsanordnungAllgemein
        ' Same subclass handling as the string overload, read directly from the caller's stream,
        ' which is left open.
        Return CType(SerializerXml.Deserialize(s),TypeVSTREintragungsanordnungAllgemein)
    End Function
    ''' <inheritdoc cref="SaveToFile(String)"/>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            ' Dispatches to the Overridable SaveToFile(String), so a subclass's override of the
            ' file write is honoured.
            SaveToFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    '''---------------------------------------------------------------------------------------
    ''' <summary>
    '''   Speichert die Instanz mit dem XmlSerializer.
    ''' </summary>
    '''---------------------------------------------------------------------------------------
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As System.IO.StreamWriter = Nothing
        Try
            ' Serialize is Overridable, so a subclass instance saves through its own Serialize if
            ' it overrides it.
            Dim output As String = Serialize()
            Dim fi As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            ' Creates or truncates the target file; the previous content is lost from this point
            ' on, even if WriteLine later fails.
            sw = fi.CreateText()
            sw.WriteLine(output)
            sw.Close()
        Finally
            If sw IsNot Nothing Then
                sw.Dispose()
            End If
        End Try
    End Sub
    ''' <inheritdoc cref="LoadFromFile(String)"/>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeVSTREintragungsanordnungAllgemein, ByRef exception As System.Exception) As Boolean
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
    ''' <inheritdoc cref="LoadFromFile(String)"/>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeVSTREintragungsanordnungAllgemein) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    '''---------------------------------------------------------------------------------------
    ''' <summary>
    '''   Lädt eine XML-Datei mit dem XmlSerializer.
    ''' </summary>
    '''---------------------------------------------------------------------------------------
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeVSTREintragungsanordnungAllgemein
        Dim fs As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            fs = new System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = new System.IO.StreamReader(fs)
            ' The complete document is buffered as text, so memory use grows with the file size.
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            ' Subclass documents with xsi:type load as their subclass through Deserialize(String).
            Return Deserialize(xmlString)
        Finally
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
''' Anonymous wrapper type for an XML choice: it has no schema type name of its own and appears only
''' inline as the auswahl_anordnungsbehoerde.eintragungsgrund element. Its single Item holds
''' whichever of the two anordnung variants is present, and the element name in the XML tells the
''' serializer which class to create.
''' </summary>
<Serializable()>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>
<System.ComponentModel.DesignerCategoryAttribute("code")>
<System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.xjustiz.de", AnonymousType:=true)>
Public Class TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrund
    '''---------------------------------------------------------------------------------------
    ''' <remarks/>
    '''---------------------------------------------------------------------------------------
    <System.Xml.Serialization.XmlElementAttribute("anordnung.gerichtsvollzieherVollstreckungsbehoerde", GetType(TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrundAnordnunggerichtsvollzieherVollstreckungsbehoerde))>
    <System.Xml.Serialization.XmlElementAttribute("anordnung.insolvenzgericht", GetType(TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrundAnordnunginsolvenzgericht))>
    Public Property Item() As Object
        Get
            return Me.mitem
        End Get
        Set
            Me.mitem = value
            Me._shouldSerializeItem = true
        End Set
    End Property
    ''' <summary>
    ''' Typed Object so that either variant fits. The two XmlElement attributes on Item pair the
    ''' element name anordnung.gerichtsvollzieherVollstreckungsbehoerde with one class and
    ''' anordnung.insolvenzgericht with the other. Assigning an object of any other type compiles,
    ''' but serialization then fails with an InvalidOperationException.
    ''' </summary>
    Private mitem As Object
    Private _shouldSerializeItem As Boolean

    '''---------------------------------------------------------------------------------------
    ''' <summary>
    '''   XmlSerializer
    ''' </summary>
    '''---------------------------------------------------------------------------------------
    Private Shared ReadOnly Property SerializerXml() As Xml.Serialization.XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                ' Used only when the wrapper is serialized on its own; serializing the parent
                ' class goes through the parent's serializer, which covers this nested type as
                ' well.
                _serializerXml = new System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrund))
            End If
            Return _serializerXml
        End Get
    End Property
    ''' <exclude/>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

    '''---------------------------------------------------------------------------------------
    ''' <summary>
    '''   Bestimmt, ob die Eigenschaft 'Item' bei der XML-Serialisierung ausgegeben wird oder
    '''   nicht.
    ''' </summary>
    '''---------------------------------------------------------------------------------------
    Public Overridable Function ShouldSerializeItem() As Boolean
        ' When Item is Nothing, no child element is written and the wrapper stays empty. When an
        ' object is set, the serializer picks the element name from Item's runtime type; for
        ' example, an Anordnunginsolvenzgericht instance is written as anordnung.insolvenzgericht.
        Return Not Object.Equals(mitem, Nothing)
    End Function
    '''---------------------------------------------------------------------------------------
    ''' <summary>
    '''   Serialisiert die Instanz mit dem XmlSerializer.
    ''' </summary>
    '''---------------------------------------------------------------------------------------
    Public Overridable Function Serialize() As String
        Dim ret As String
        Dim sr As System.IO.StreamReader = Nothing
        Dim ms As System.IO.MemoryStream = Nothing
        Try
            ms = New System.IO.MemoryStream()
            Dim settings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
            settings.Indent = true
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = true
            Dim w As Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, settings)
            ' The root of this standalone document is the wrapper itself, with the chosen
            ' anordnung element as its only child.
            SerializerXml.Serialize(w, me)

            ' Rewinding is required before reading back; the writer has left the position at the
            ' end of the data.
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            sr = New System.IO.StreamReader(ms)
            ret = sr.ReadToEnd
        Finally
            If sr IsNot Nothing Then
                sr.Dispose
            End If
            If ms IsNot Nothing
                ms.Dispose()
            End If
        End Try
        Return ret
    End Function

    '''---------------------------------------------------------------------------------------
    ''' <summary>
    '''   Deserialisiert den übergebenen String und gibt True zurück, wenn die Deserialisierung
    '''   erfolgreich war.
    ''' </summary>
    '''---------------------------------------------------------------------------------------
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrund, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' Any failure while reading the choice is caught here, and obj stays Nothing.
            obj = Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            return false
        End Try
    End Function
    '''---------------------------------------------------------------------------------------
    ''' <summary>
    '''   Deserialisiert den übergebenen String und gibt True zurück, wenn die Deserialisierung
    '''   erfolgreich war.
    ''' </summary>
    '''---------------------------------------------------------------------------------------
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrund) As Boolean
        Dim exception As System.Exception = Nothing
        return Deserialize(input, obj, exception)
    End Function
    '''---------------------------------------------------------------------------------------
    ''' <summary>
    '''   Deserialisiert den übergebenen String.
    ''' </summary>
    '''---------------------------------------------------------------------------------------
    Public Shared Function Deserialize(ByVal input As String) As TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrund
        Dim sr As System.IO.StringReader = Nothing
        Try
            sr = new System.IO.StringReader(input)
            ' When the child element carries one of the two mapped names, Item receives a new
            ' object of the matching class. The serializer ignores an unknown child element by
            ' default, which leaves Item Nothing.
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)),TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrund)
        Finally
            If sr IsNot Nothing Then
                sr.Dispose
            End If
        End Try
    End Function
    '''---------------------------------------------------------------------------------------
    ''' <summary>
    '''   Deserialisiert den Inhalt des übergebenen Streams.
    ''' </summary>
    '''---------------------------------------------------------------------------------------
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrund
        ' The stream is read from its current position and is not closed by this method.
        Return CType(SerializerXml.Deserialize(s),TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrund)
    End Function
    ''' <inheritdoc cref="SaveToFile(String)"/>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            ' Any exception from the file write, such as a locked file or a missing folder, is
            ' returned through exception.
            SaveToFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    '''---------------------------------------------------------------------------------------
    ''' <summary>
    '''   Speichert die Instanz mit dem XmlSerializer.
    ''' </summary>
    '''---------------------------------------------------------------------------------------
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As System.IO.StreamWriter = Nothing
        Try
            ' The complete XML is built before the file is opened, so a choice holding an unmapped
            ' Item type fails without truncating the file.
            Dim output As String = Serialize()
            Dim fi As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            ' The text is written as UTF-8 to a new or truncated file.
            sw = fi.CreateText()
            sw.WriteLine(output)
            sw.Close()
        Finally
            If sw IsNot Nothing Then
                sw.Dispose()
            End If
        End Try
    End Sub
    ''' <inheritdoc cref="LoadFromFile(String)"/>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrund, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' A missing file, an unreadable file, or an unexpected root element all end up as the
            ' caught exception.
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    ''' <inheritdoc cref="LoadFromFile(String)"/>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrund) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    '''---------------------------------------------------------------------------------------
    ''' <summary>
    '''   Lädt eine XML-Datei mit dem XmlSerializer.
    ''' </summary>
    '''---------------------------------------------------------------------------------------
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeVSTREintragungsanordnungAllgemeinAuswahl_anordnungsbehoerdeeintragungsgrund
        Dim fs As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            ' Opens the file read-only; a file that does not exist throws FileNotFoundException.
            fs = new System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = new System.IO.StreamReader(fs)
            ' Reads the entire file before parsing, so both handles can be closed first.
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            ' Parsing runs through Deserialize(String), after the file has been released.
            Return Deserialize(xmlString)
        Finally
            If fs IsNot Nothing Then
                fs.Dispose()
            End If
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function
End Class
