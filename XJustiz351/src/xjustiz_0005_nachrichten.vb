' Four XML-serializable data classes in the xjustiz.de namespace. Two describe a hints block for
' the Gerichtsvollzieher, and the block nests a second class that chooses between two element
' names. The other two are a root message class derived from TypeGDSBasisnachricht, and the
' container of anschreiben, akte and dokument entries that the root message holds. Each class
' builds its XmlSerializer on first use, keeps it in a shared field, and offers the same round
' trip. Serialize renders indented XML in memory, SaveToFile writes that string to disk, and
' LoadFromFile reads a file into a string and passes it to Deserialize(String). XmlSerializer
' finds the ShouldSerialize methods by name and calls them to decide whether an element is
' written. The wrapper overloads catch any exception and report it through a ByRef parameter and a
' False result instead of throwing.
Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO


'''<remarks/>
<Serializable(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.xjustiz.de")> _
Public Class nachrichtzvstrvollstreckungsauftrag2600003FachdatenHinweiseVorgabenAnGerichtsvollzieher
    
    Private _shouldSerializenichtzustaendigkeitweiterleitung As Boolean
    
    ''' <summary>
    ''' Holds the nested choice object; ShouldSerializeauswahl_uebersendung writes its element only
    ''' when this reference is not Nothing.
    ''' </summary>
    Private mauswahl_uebersendung As nachrichtzvstrvollstreckungsauftrag2600003FachdatenHinweiseVorgabenAnGerichtsvollzieherAuswahl_uebersendung
    
    ''' <summary>
    ''' Backing value for the nichtzustaendigkeit.weiterleitung element; the constructor sets it to
    ''' True, so it does not start at the Boolean default of False.
    ''' </summary>
    Private mnichtzustaendigkeitweiterleitung As Boolean
    
    ''' <summary>
    ''' Written only when it is neither Nothing nor an empty string, as decided by
    ''' ShouldSerializeruecksendungVollstreckungsunterlagenbeschreibung.
    ''' </summary>
    Private mruecksendungVollstreckungsunterlagenbeschreibung As String
    
    ''' <summary>
    ''' Because the property carries XmlElement rather than XmlArray, each entry is written as its
    ''' own repeated weitereHinweiseUndVorgaben element with no wrapper, and a Nothing array writes
    ''' none.
    ''' </summary>
    Private mweitereHinweiseUndVorgaben() As String
    
    ''' <summary>
    ''' One serializer per class, shared by every instance and by the static Deserialize and
    ''' LoadFromFile methods; it stays Nothing until SerializerXml is first read.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    Public Sub New()
        MyBase.New
        ' XmlSerializer creates objects through this parameterless constructor while reading, so
        ' input without a nichtzustaendigkeit.weiterleitung element still produces True here.
        Me.mnichtzustaendigkeitweiterleitung = true
    End Sub
    
    '''<remarks/>
    Public Property auswahl_uebersendung() As nachrichtzvstrvollstreckungsauftrag2600003FachdatenHinweiseVorgabenAnGerichtsvollzieherAuswahl_uebersendung
        Get
            Return Me.mauswahl_uebersendung
        End Get
        Set
            Me.mauswahl_uebersendung = value
        End Set
    End Property
    
    '''<remarks/>
    <Xml.Serialization.XmlElementAttribute("nichtzustaendigkeit.weiterleitung")> _
    Public Property nichtzustaendigkeitweiterleitung() As Boolean
        Get
            Return Me.mnichtzustaendigkeitweiterleitung
        End Get
        Set
            Me.mnichtzustaendigkeitweiterleitung = value
            _shouldSerializenichtzustaendigkeitweiterleitung = true
        End Set
    End Property
    
    '''<remarks/>
    <Xml.Serialization.XmlElementAttribute("ruecksendungVollstreckungsunterlagen.beschreibung")> _
    Public Property ruecksendungVollstreckungsunterlagenbeschreibung() As String
        Get
            Return Me.mruecksendungVollstreckungsunterlagenbeschreibung
        End Get
        Set
            Me.mruecksendungVollstreckungsunterlagenbeschreibung = value
        End Set
    End Property
    
    '''<remarks/>
    <Xml.Serialization.XmlElementAttribute("weitereHinweiseUndVorgaben")> _
    Public Property weitereHinweiseUndVorgaben() As String()
        Get
            Return Me.mweitereHinweiseUndVorgaben
        End Get
        Set
            Me.mweitereHinweiseUndVorgaben = value
        End Set
    End Property
    
    ''' <summary>
    ''' Creates the serializer for this type through XmlSerializerFactory on first access and
    ''' returns the cached instance on every later call, so the cost of building it is paid once per
    ''' class.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrvollstreckungsauftrag2600003FachdatenHinweiseVorgabenAnGerichtsvollzieher))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' The Boolean is boxed and compared with a null reference, and that comparison never matches.
    ''' The method therefore returns True for both True and False, so the element is always written.
    ''' </summary>
    Public Overridable Function ShouldSerializenichtzustaendigkeitweiterleitung() As Boolean
        Return Not System.[Object].Equals(Me.mnichtzustaendigkeitweiterleitung, Nothing)
    End Function
    
    ''' <summary>
    ''' Leaves out the auswahl_uebersendung element while no choice object has been assigned.
    ''' </summary>
    Public Overridable Function ShouldSerializeauswahl_uebersendung() As Boolean
        Return Not System.[Object].Equals(Me.mauswahl_uebersendung, Nothing)
    End Function
    
    ''' <summary>
    ''' Goes through the property getter. String.IsNullOrEmpty treats an empty string the same as
    ''' Nothing, so both leave the element out and no empty element is written.
    ''' </summary>
    Public Overridable Function ShouldSerializeruecksendungVollstreckungsunterlagenbeschreibung() As Boolean
        Return Not String.IsNullOrEmpty(Me.ruecksendungVollstreckungsunterlagenbeschreibung)
    End Function
    
    ''' <summary>
    ''' Serialize the class to a XML string.
    ''' </summary>
    Public Overridable Function Serialize() As String
        ' Builds the XML in memory. The writer indents with two spaces and puts each attribute on
        ' its own line, the cached serializer writes this object together with its nested choice
        ' object, and the stream is then rewound and read back as a string.
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ms = New MemoryStream()
            Dim settings As New XmlWriterSettings()
            settings.Indent = True
            settings.IndentChars = ("  ")
            settings.NewLineOnAttributes = True

            Dim writer As XmlWriter = XmlWriter.Create(ms, settings)
            SerializerXml.Serialize(writer, Me)
            ' Writing leaves the stream position at the end, so ReadToEnd would return an empty
            ' string if the stream were not rewound first.
            ms.Seek(0, SeekOrigin.Begin)
            sr = New StreamReader(ms)
            Return sr.ReadToEnd()
        Finally
            ' Disposing the reader also closes the memory stream under it; the separate check on
            ' ms covers a failure that happens before the reader exists.
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
            If (Not (ms) Is Nothing) Then
                ms.Dispose()
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Deserializes workflow markup into an nachrichtzvstrvollstreckungsauftrag2600003FachdatenHinweiseVorgabenAnGerichtsvollzieher Object
    ''' </summary>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output nachrichtzvstrvollstreckungsauftrag2600003FachdatenHinweiseVorgabenAnGerichtsvollzieher object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenHinweiseVorgabenAnGerichtsvollzieher, ByRef exception As System.Exception) As Boolean
        ' Both outputs are cleared before the attempt. On failure obj is Nothing and exception
        ' holds the cause; on success exception stays Nothing.
        exception = Nothing
        obj = Nothing
        Try
            obj = nachrichtzvstrvollstreckungsauftrag2600003FachdatenHinweiseVorgabenAnGerichtsvollzieher.Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    ''' <summary>
    ''' Same as the three-argument form, but the exception is thrown away and only the success flag
    ''' reaches the caller.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenHinweiseVorgabenAnGerichtsvollzieher) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Throwing variant that the wrappers and LoadFromFile call. A Nothing input makes the
    ''' StringReader constructor throw, and malformed XML or a root element of the wrong name makes
    ''' the serializer throw.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenHinweiseVorgabenAnGerichtsvollzieher
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            ' An XmlReader is layered over the StringReader. The cast only runs after the
            ' serializer has accepted the root element as this type.
            Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)), nachrichtzvstrvollstreckungsauftrag2600003FachdatenHinweiseVorgabenAnGerichtsvollzieher)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Parses from the stream's current position. This method does not dispose s, so the caller
    ''' keeps ownership of the stream and must close it.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenHinweiseVorgabenAnGerichtsvollzieher
        Return CType(SerializerXml.Deserialize(s), nachrichtzvstrvollstreckungsauftrag2600003FachdatenHinweiseVorgabenAnGerichtsvollzieher)
    End Function
    
    ''' <summary>
    ''' Serializes current nachrichtzvstrvollstreckungsauftrag2600003FachdatenHinweiseVorgabenAnGerichtsvollzieher object into file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        ' Turns any exception from the throwing SaveToFile into a False result, with the exception
        ' passed back through the ByRef parameter.
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    ''' <summary>
    ''' The object is serialized before the file is touched, so a serialization error throws before
    ''' anything is created or truncated. CreateText then replaces any existing content, and
    ''' WriteLine adds a newline after the XML.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            ' Calls the overridable Serialize, so a subclass override decides what text reaches
            ' the file.
            Dim xmlString As String = Serialize
            Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            sw = xmlFile.CreateText()
            sw.WriteLine(xmlString)
            sw.Close()
        Finally
            ' Handles exceptions from CreateText or WriteLine. After the normal Close, this extra
            ' Dispose has nothing left to release.
            If (Not (sw) Is Nothing) Then
                sw.Dispose()
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' Deserializes xml markup from file into an nachrichtzvstrvollstreckungsauftrag2600003FachdatenHinweiseVorgabenAnGerichtsvollzieher object
    ''' </summary>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="obj">Output nachrichtzvstrvollstreckungsauftrag2600003FachdatenHinweiseVorgabenAnGerichtsvollzieher object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if can initialize nachrichtzvstrvollstreckungsauftrag2600003FachdatenHinweiseVorgabenAnGerichtsvollzieher object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenHinweiseVorgabenAnGerichtsvollzieher, ByRef exception As System.Exception) As Boolean
        ' Clears both outputs first, so a failed load returns False with obj left as Nothing.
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
    ''' Returns only the success flag; the caught exception is dropped.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenHinweiseVorgabenAnGerichtsvollzieher) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Reads the whole file as text and hands it to Deserialize(String), so the same parsing rules
    ''' and root-element check apply as for in-memory input.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenHinweiseVorgabenAnGerichtsvollzieher
        Dim fileStream As System.IO.FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' FileMode.Open requires the file to exist; a missing file throws here before any
            ' reading starts.
            fileStream = New System.IO.FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fileStream)
            Dim xmlString As String = sr.ReadToEnd
            'close it
            sr.Close()
            ' Closing the reader has already closed this stream. The file is released before
            ' parsing, so it is not held open while the XML is deserialized.
            fileStream.Close()
            
            Return Deserialize(xmlString)
        Finally
            ' Matters on failure paths such as a read error. On the normal path both objects are
            ' already closed, and these calls repeat that without effect.
            If (Not (fileStream) Is Nothing) Then
                fileStream.Dispose()
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function
End Class


'''<remarks/>
<Serializable(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.xjustiz.de")> _
Public Class nachrichtzvstrvollstreckungsauftrag2600003FachdatenHinweiseVorgabenAnGerichtsvollzieherAuswahl_uebersendung
    
    ''' <summary>
    ''' The ItemElementName setter sets this flag and ShouldSerializeItemElementName reads it, so an
    ''' explicit assignment counts even when it stores the enum's zero value.
    ''' </summary>
    Private _shouldSerializeItemElementName As Boolean
    
    Private _shouldSerializeItem As Boolean
    
    ''' <summary>
    ''' Value of whichever choice element appears. The two XmlElement names on Item, together with
    ''' XmlChoiceIdentifier, mean that exactly one of gesamtprotokoll or protokoll carries this
    ''' Boolean.
    ''' </summary>
    Private mitem As Boolean
    
    ''' <summary>
    ''' Chooses the element name used for Item when writing. When reading, the serializer stores
    ''' here which of the two names it met, so this value and Item must be kept consistent.
    ''' </summary>
    Private mitemElementName As ItemChoiceType17
    
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    '''<remarks/>
    <Xml.Serialization.XmlElementAttribute("gesamtprotokoll"),  _
     Xml.Serialization.XmlElementAttribute("protokoll"),  _
     Xml.Serialization.XmlChoiceIdentifierAttribute("ItemElementName")> _
    Public Property Item() As Boolean
        Get
            Return Me.mitem
        End Get
        Set
            Me.mitem = value
            _shouldSerializeItem = true
        End Set
    End Property
    
    '''<remarks/>
    <Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property ItemElementName() As ItemChoiceType17
        Get
            Return Me.mitemElementName
        End Get
        Set
            Me.mitemElementName = value
            _shouldSerializeItemElementName = true
        End Set
    End Property
    
    ''' <summary>
    ''' Separate cached serializer for this type, used only when the choice object is serialized or
    ''' parsed on its own. When it is nested, the outer class's serializer handles it.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrvollstreckungsauftrag2600003FachdatenHinweiseVorgabenAnGerichtsvollzieherAuswahl_uebersendung))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Same boxed comparison as in the hints class: it never equals Nothing, so Item is always
    ''' written, whether it is True or False.
    ''' </summary>
    Public Overridable Function ShouldSerializeItem() As Boolean
        Return Not System.[Object].Equals(Me.mitem, Nothing)
    End Function
    
    ''' <summary>
    ''' Comparing an enum with Nothing compares it with its zero value. Example: a new instance
    ''' whose selector was never set gives False OrElse False, which is False. Once ItemElementName
    ''' has been assigned, the flag makes the result True whatever the value.
    ''' </summary>
    Public Overridable Function ShouldSerializeItemElementName() As Boolean
        Return (_shouldSerializeItemElementName OrElse (mitemElementName <> Nothing))
    End Function
    
    ''' <summary>
    ''' Serialize the class to a XML string.
    ''' </summary>
    Public Overridable Function Serialize() As String
        ' Same in-memory rendering as the hints class, except that the root element written is
        ' this choice type on its own.
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ms = New MemoryStream()
            Dim settings As New XmlWriterSettings()
            settings.Indent = True
            settings.IndentChars = ("  ")
            settings.NewLineOnAttributes = True

            Dim writer As XmlWriter = XmlWriter.Create(ms, settings)
            SerializerXml.Serialize(writer, Me)
            ' Rewinds before reading back; without this the returned string would be empty.
            ms.Seek(0, SeekOrigin.Begin)
            sr = New StreamReader(ms)
            Return sr.ReadToEnd()
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
            If (Not (ms) Is Nothing) Then
                ms.Dispose()
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Deserializes workflow markup into an nachrichtzvstrvollstreckungsauftrag2600003FachdatenHinweiseVorgabenAnGerichtsvollzieherAuswahl_uebersendung Object
    ''' </summary>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output nachrichtzvstrvollstreckungsauftrag2600003FachdatenHinweiseVorgabenAnGerichtsvollzieherAuswahl_uebersendung object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenHinweiseVorgabenAnGerichtsvollzieherAuswahl_uebersendung, ByRef exception As System.Exception) As Boolean
        ' Outputs are reset before parsing, and the caught exception is handed back instead of
        ' being rethrown.
        exception = Nothing
        obj = Nothing
        Try
            obj = nachrichtzvstrvollstreckungsauftrag2600003FachdatenHinweiseVorgabenAnGerichtsvollzieherAuswahl_uebersendung.Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    ''' <summary>
    ''' Convenience overload that hides the exception and returns only whether parsing succeeded.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenHinweiseVorgabenAnGerichtsvollzieherAuswahl_uebersendung) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Only the StringReader is released in Finally; exceptions from parsing still propagate to the
    ''' caller.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenHinweiseVorgabenAnGerichtsvollzieherAuswahl_uebersendung
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)), nachrichtzvstrvollstreckungsauftrag2600003FachdatenHinweiseVorgabenAnGerichtsvollzieherAuswahl_uebersendung)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' The caller owns the stream, and parsing starts wherever its position currently is.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenHinweiseVorgabenAnGerichtsvollzieherAuswahl_uebersendung
        Return CType(SerializerXml.Deserialize(s), nachrichtzvstrvollstreckungsauftrag2600003FachdatenHinweiseVorgabenAnGerichtsvollzieherAuswahl_uebersendung)
    End Function
    
    ''' <summary>
    ''' Serializes current nachrichtzvstrvollstreckungsauftrag2600003FachdatenHinweiseVorgabenAnGerichtsvollzieherAuswahl_uebersendung object into file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        ' Reports failure through the return value and the ByRef exception instead of throwing.
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    ''' <summary>
    ''' Serializes before opening the file, then overwrites the target with the XML followed by a
    ''' newline.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize
            Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            sw = xmlFile.CreateText()
            sw.WriteLine(xmlString)
            sw.Close()
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose()
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' Deserializes xml markup from file into an nachrichtzvstrvollstreckungsauftrag2600003FachdatenHinweiseVorgabenAnGerichtsvollzieherAuswahl_uebersendung object
    ''' </summary>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="obj">Output nachrichtzvstrvollstreckungsauftrag2600003FachdatenHinweiseVorgabenAnGerichtsvollzieherAuswahl_uebersendung object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if can initialize nachrichtzvstrvollstreckungsauftrag2600003FachdatenHinweiseVorgabenAnGerichtsvollzieherAuswahl_uebersendung object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenHinweiseVorgabenAnGerichtsvollzieherAuswahl_uebersendung, ByRef exception As System.Exception) As Boolean
        ' A failed load leaves obj as Nothing and exception set, and returns False.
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
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenHinweiseVorgabenAnGerichtsvollzieherAuswahl_uebersendung) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Reads the file completely and releases it before the text is parsed by Deserialize(String).
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenHinweiseVorgabenAnGerichtsvollzieherAuswahl_uebersendung
        Dim fileStream As System.IO.FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            fileStream = New System.IO.FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fileStream)
            Dim xmlString As String = sr.ReadToEnd
            'close it
            sr.Close()
            fileStream.Close()
            
            Return Deserialize(xmlString)
        Finally
            ' Cleanup for failures between opening the file and reading it to the end.
            If (Not (fileStream) Is Nothing) Then
                fileStream.Dispose()
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function
End Class


'''<remarks/>
<Serializable(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.xjustiz.de"),  _
 Xml.Serialization.XmlRootAttribute("nachricht.gds.uebermittlungSchriftgutobjekte.0005005", Namespace:="http://www.xjustiz.de", IsNullable:=false)> _
Public Class nachrichtgdsuebermittlungSchriftgutobjekte0005005
    Inherits TypeGDSBasisnachricht
    
    ''' <summary>
    ''' Nested container of documents; ShouldSerializeschriftgutobjekte leaves it out of the output
    ''' when it is Nothing.
    ''' </summary>
    Private mschriftgutobjekte As TypeGDSSchriftgutobjekte
    
    ''' <summary>
    ''' A public field rather than a property, written as the schemaLocation attribute in the XML
    ''' Schema instance namespace on the root element.
    ''' </summary>
    <Xml.Serialization.XmlAttributeAttribute("schemaLocation", Namespace:="http://www.w3.org/2001/XMLSchema-instance")> _
    Public SchemaLocation As String
    
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    Public Sub New()
        MyBase.New
        ' Every new instance gets this schema hint, including the ones the serializer creates
        ' while reading. An input that carries its own schemaLocation attribute overwrites it.
        Me.SchemaLocation = "http://www.xjustiz.de xjustiz_0005_nachrichten_3_1.xsd"
    End Sub
    
    '''<remarks/>
    Public Property schriftgutobjekte() As TypeGDSSchriftgutobjekte
        Get
            Return Me.mschriftgutobjekte
        End Get
        Set
            Me.mschriftgutobjekte = value
        End Set
    End Property
    
    ''' <summary>
    ''' Built for the derived type, so the serializer also covers the public members inherited from
    ''' TypeGDSBasisnachricht and uses the root element name declared by XmlRoot.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(nachrichtgdsuebermittlungSchriftgutobjekte0005005))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Reference comparison with Nothing: an assigned container is written, and a missing one is
    ''' left out.
    ''' </summary>
    Public Overridable Function ShouldSerializeschriftgutobjekte() As Boolean
        Return Not System.[Object].Equals(Me.mschriftgutobjekte, Nothing)
    End Function
    
    ''' <summary>
    ''' Serialize the class to a XML string.
    ''' </summary>
    Public Overridable Overloads Function Serialize() As String
        ' Declared Overloads, so it hides by signature any base member with the same name and
        ' signature instead of overriding it. Which version runs then depends on the compile-time
        ' type of the reference.
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ms = New MemoryStream()
            Dim settings As New XmlWriterSettings()
            settings.Indent = True
            settings.IndentChars = ("  ")
            settings.NewLineOnAttributes = True

            Dim writer As XmlWriter = XmlWriter.Create(ms, settings)
            ' Writes the nachricht.gds.uebermittlungSchriftgutobjekte.0005005 root in the xjustiz
            ' namespace, including the inherited members and the schemaLocation attribute.
            SerializerXml.Serialize(writer, Me)
            ms.Seek(0, SeekOrigin.Begin)
            sr = New StreamReader(ms)
            Return sr.ReadToEnd()
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
            If (Not (ms) Is Nothing) Then
                ms.Dispose()
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Deserializes workflow markup into an nachrichtgdsuebermittlungSchriftgutobjekte0005005 Object
    ''' </summary>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output nachrichtgdsuebermittlungSchriftgutobjekte0005005 object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtgdsuebermittlungSchriftgutobjekte0005005, ByRef exception As System.Exception) As Boolean
        ' Clears the outputs first; any parsing exception becomes a False result instead of being
        ' thrown.
        exception = Nothing
        obj = Nothing
        Try
            obj = nachrichtgdsuebermittlungSchriftgutobjekte0005005.Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtgdsuebermittlungSchriftgutobjekte0005005) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Input whose root element is not nachricht.gds.uebermittlungSchriftgutobjekte.0005005 in the
    ''' xjustiz namespace is rejected by the serializer before the cast.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As nachrichtgdsuebermittlungSchriftgutobjekte0005005
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)), nachrichtgdsuebermittlungSchriftgutobjekte0005005)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Leaves the caller's stream open and reads from its current position.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As nachrichtgdsuebermittlungSchriftgutobjekte0005005
        Return CType(SerializerXml.Deserialize(s), nachrichtgdsuebermittlungSchriftgutobjekte0005005)
    End Function
    
    ''' <summary>
    ''' Serializes current nachrichtgdsuebermittlungSchriftgutobjekte0005005 object into file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        ' Catches exceptions from the throwing SaveToFile and passes them back through the ByRef
        ' parameter.
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            ' Resolves to this class's own Serialize, so the file holds the complete message with
            ' its root element and schemaLocation attribute.
            Dim xmlString As String = Serialize
            Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            sw = xmlFile.CreateText()
            sw.WriteLine(xmlString)
            sw.Close()
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose()
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' Deserializes xml markup from file into an nachrichtgdsuebermittlungSchriftgutobjekte0005005 object
    ''' </summary>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="obj">Output nachrichtgdsuebermittlungSchriftgutobjekte0005005 object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if can initialize nachrichtgdsuebermittlungSchriftgutobjekte0005005 object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtgdsuebermittlungSchriftgutobjekte0005005, ByRef exception As System.Exception) As Boolean
        ' obj stays Nothing when loading fails; exception then carries the cause.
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
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtgdsuebermittlungSchriftgutobjekte0005005) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Reads the file as text and reuses Deserialize(String), so the root-element check also
    ''' applies to files.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtgdsuebermittlungSchriftgutobjekte0005005
        Dim fileStream As System.IO.FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            fileStream = New System.IO.FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fileStream)
            Dim xmlString As String = sr.ReadToEnd
            'close it
            sr.Close()
            fileStream.Close()
            
            Return Deserialize(xmlString)
        Finally
            ' Releases the file on failure paths; on success it has already been closed before
            ' parsing.
            If (Not (fileStream) Is Nothing) Then
                fileStream.Dispose()
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function
End Class

'''<remarks/>
<Serializable(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Xml.Serialization.XmlTypeAttribute(TypeName:="Type.GDS.Schriftgutobjekte", Namespace:="http://www.xjustiz.de")> _
Public Class TypeGDSSchriftgutobjekte
    
    ''' <summary>
    ''' Single reference; ShouldSerializeanschreiben leaves the element out when it is Nothing.
    ''' </summary>
    Private manschreiben As TypeGDSRefSGO
    
    ''' <summary>
    ''' Written as repeated akte elements. There is no ShouldSerialize method for it; a Nothing
    ''' array simply produces no akte elements.
    ''' </summary>
    Private makte() As TypeGDSAkte
    
    ''' <summary>
    ''' Written as repeated dokument elements with no wrapper, in the same way as akte.
    ''' </summary>
    Private mdokument() As TypeGDSDokument
    
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    '''<remarks/>
    Public Property anschreiben() As TypeGDSRefSGO
        Get
            Return Me.manschreiben
        End Get
        Set
            Me.manschreiben = value
        End Set
    End Property
    
    '''<remarks/>
    <Xml.Serialization.XmlElementAttribute("akte")> _
    Public Property akte() As TypeGDSAkte()
        Get
            Return Me.makte
        End Get
        Set
            Me.makte = value
        End Set
    End Property
    
    '''<remarks/>
    <Xml.Serialization.XmlElementAttribute("dokument")> _
    Public Property dokument() As TypeGDSDokument()
        Get
            Return Me.mdokument
        End Get
        Set
            Me.mdokument = value
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                ' Cached like the other classes, and used only when this container is serialized
                ' or read on its own rather than inside the root message.
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(TypeGDSSchriftgutobjekte))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Decides only whether anschreiben is written; the akte and dokument arrays are not checked
    ''' here.
    ''' </summary>
    Public Overridable Function ShouldSerializeanschreiben() As Boolean
        Return Not System.[Object].Equals(Me.manschreiben, Nothing)
    End Function
    
    ''' <summary>
    ''' Serialize the class to a XML string.
    ''' </summary>
    Public Overridable Function Serialize() As String
        ' Renders this container alone as indented XML, using the same in-memory rewind-and-read
        ' approach as the other classes.
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ms = New MemoryStream()
            Dim settings As New XmlWriterSettings()
            settings.Indent = True
            settings.IndentChars = ("  ")
            settings.NewLineOnAttributes = True

            Dim writer As XmlWriter = XmlWriter.Create(ms, settings)
            SerializerXml.Serialize(writer, Me)
            ms.Seek(0, SeekOrigin.Begin)
            sr = New StreamReader(ms)
            Return sr.ReadToEnd()
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
            If (Not (ms) Is Nothing) Then
                ms.Dispose()
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Deserializes workflow markup into an TypeGDSSchriftgutobjekte Object
    ''' </summary>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output TypeGDSSchriftgutobjekte object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSSchriftgutobjekte, ByRef exception As System.Exception) As Boolean
        ' Clears both outputs, then tries the throwing Deserialize, converting any failure into a
        ' False result.
        exception = Nothing
        obj = Nothing
        Try
            obj = TypeGDSSchriftgutobjekte.Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSSchriftgutobjekte) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' The StringReader is disposed in Finally whether or not parsing succeeds.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As TypeGDSSchriftgutobjekte
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)), TypeGDSSchriftgutobjekte)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Stream overload: the caller's stream is read from its current position and left open.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As TypeGDSSchriftgutobjekte
        Return CType(SerializerXml.Deserialize(s), TypeGDSSchriftgutobjekte)
    End Function
    
    ''' <summary>
    ''' Serializes current TypeGDSSchriftgutobjekte object into file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        ' Non-throwing save: success gives True, and any failure gives False with the exception
        ' passed back.
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    ''' <summary>
    ''' Serialization happens first, so a failure leaves any existing file untouched; after that,
    ''' CreateText truncates the file.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize
            Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            sw = xmlFile.CreateText()
            sw.WriteLine(xmlString)
            sw.Close()
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose()
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' Deserializes xml markup from file into an TypeGDSSchriftgutobjekte object
    ''' </summary>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="obj">Output TypeGDSSchriftgutobjekte object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if can initialize TypeGDSSchriftgutobjekte object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSSchriftgutobjekte, ByRef exception As System.Exception) As Boolean
        ' A failed load returns False with obj left as Nothing.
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
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSSchriftgutobjekte) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' FileMode.Open makes a missing file throw immediately. Otherwise the whole text is read, the
    ''' file is closed, and parsing is delegated to Deserialize(String).
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeGDSSchriftgutobjekte
        Dim fileStream As System.IO.FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            fileStream = New System.IO.FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fileStream)
            Dim xmlString As String = sr.ReadToEnd
            'close it
            sr.Close()
            fileStream.Close()
            
            Return Deserialize(xmlString)
        Finally
            ' Cleanup for exceptions thrown while opening or reading the file; after normal
            ' closing these calls change nothing.
            If (Not (fileStream) Is Nothing) Then
                fileStream.Dispose()
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function
End Class
