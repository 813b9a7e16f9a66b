Option Explicit On

Namespace XJustiz.V2_4_0
''' <summary>
''' Holds the choice of one party in the shared case data. Item carries either a natural person or
''' an organisation, and the element written for it follows the runtime type of the value.
''' DebuggerStepThrough makes the debugger step over these members unless a breakpoint is set inside
''' them.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class nachrichtgvzdatenaustausch2500001GrunddatenVerfahrensdatenBeteiligungAuswahl_Beteiligter
    
    Private _shouldSerializeItem As Boolean
    
    Private mitem As Object
    
    ''' <summary>
    ''' XmlSerializer writes "natuerliche_Person" for a TypeGDSNatuerlichePerson and "organisation"
    ''' for a TypeGDSOrganisation. A value of any other type makes serialization fail with
    ''' InvalidOperationException. When reading, the element name decides which of the two types is
    ''' created.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("natuerliche_Person", GetType(TypeGDSNatuerlichePerson)),  _
     System.Xml.Serialization.XmlElementAttribute("organisation", GetType(TypeGDSOrganisation))>  _
    Public Property Item() As Object
        Get
            Return Me.mitem
        End Get
        Set
            Me.mitem = value
            Me._shouldSerializeItem = true
        End Set
    End Property

    ''' <summary>
    ''' This checks the field alone, so setting Item to Nothing leaves the element out of the
    ''' output.
    ''' </summary>
    Public Overridable Function ShouldSerializeItem() As Boolean
        return not object.Equals(me.mitem,Nothing)
    End Function

#Region "manual"
    ''' <summary>
    ''' One serializer per class is shared by all instances. It is built for this exact type, so it
    ''' reads and writes this class as the document root.
    ''' </summary>
    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

    Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
        Get
            ' The serializer is built on first use and kept for the rest of the process.
            If (sSerializer Is Nothing) Then
                sSerializer = (new System.Xml.Serialization.XmlSerializerFactory()).CreateSerializer(GetType(nachrichtgvzdatenaustausch2500001GrunddatenVerfahrensdatenBeteiligungAuswahl_Beteiligter))
            End If
            Return sSerializer
        End Get
    End Property

    ''' <summary> Serialisiert dieses Objekt in einen XML-String. </summary>
    Public Overridable Function Serialize() As String
        ' Writes the object as a complete XML document. With default writer settings the text
        ' starts with an XML declaration naming utf-8. The document is written as UTF-8 bytes into
        ' memory and then read back as a string.
        Dim xmlReader As IO.StreamReader = Nothing
        Dim memStream As IO.MemoryStream = Nothing
        Try
            memStream = New IO.MemoryStream()
            Dim xmlSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
            Dim xmlWriter As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(memStream, xmlSettings)

            ' XmlSerializer flushes the writer when it finishes, so the memory stream holds the
            ' whole document once this returns.
            Serializer.Serialize(xmlWriter, Me)

            ' Writing leaves the position at the end of the stream. Without rewinding, ReadToEnd
            ' would return an empty string.
            memStream.Seek(0, IO.SeekOrigin.Begin)
            ' The reader detects the UTF-8 byte order mark written by the XML writer and skips it,
            ' so the returned string starts with the declaration.
            xmlReader = New IO.StreamReader(memStream)
            Return xmlReader.ReadToEnd()

        Finally
            If Not xmlReader Is Nothing Then
                xmlReader.Dispose()
            End If
            ' Disposing the reader has already closed this stream, and a second Dispose on a
            ' MemoryStream has no effect.
            If Not memStream Is Nothing Then
                memStream.Dispose()
            End If
        End Try
    End Function

    ''' <summary> Deserialisiert einen String in ein neues Objekt. Returns True, wenn erfolgreich oder False bei Fehler. </summary>
    Public Overloads Shared Function Deserialize(input As String, ByRef obj As nachrichtgvzdatenaustausch2500001GrunddatenVerfahrensdatenBeteiligungAuswahl_Beteiligter, ByRef exception As Exception) As Boolean
        ' Both outputs are cleared first, so on failure obj is Nothing and exception holds the
        ' cause. Every exception type is caught, including ArgumentNullException for a Nothing
        ' input.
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
    ''' <summary> Deserialisiert einen String in ein neues Objekt. Returns True, wenn erfolgreich oder False bei Fehler. </summary>
    Public Overloads Shared Function Deserialize(input As String, ByRef obj As nachrichtgvzdatenaustausch2500001GrunddatenVerfahrensdatenBeteiligungAuswahl_Beteiligter) As Boolean
        ' Works like the three-argument form, but the cause of a failure is discarded.
        Dim ex As Exception = Nothing
        Return Deserialize(input, obj, ex)
    End Function

    ''' <summary> Deserialisiert einen String in ein neues Objekt. </summary>
    ''' <exception cref="System.InvalidOperationException">Wird ausgelöst, wenn während der XML-Deserialisierung ein Fehler auftritt.</exception>
    Public Overloads Shared Function Deserialize(input As String) As nachrichtgvzdatenaustausch2500001GrunddatenVerfahrensdatenBeteiligungAuswahl_Beteiligter
        ' Malformed XML, an empty string, or a root element that does not match this class throws
        ' InvalidOperationException. A Nothing input throws ArgumentNullException from the
        ' StringReader instead.
        Dim strReader As IO.StringReader = Nothing
        Try
            strReader = New IO.StringReader(input)
            Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(strReader)), nachrichtgvzdatenaustausch2500001GrunddatenVerfahrensdatenBeteiligungAuswahl_Beteiligter)
        Finally
            If Not strReader Is Nothing Then
                strReader.Dispose()
            End If
        End Try
    End Function

    ''' <summary> Deserialisiert von einem Stream in ein neues Objekt. </summary>
    ''' <exception cref="System.InvalidOperationException">Wird ausgelöst, wenn während der XML-Deserialisierung ein Fehler auftritt.</exception>
    Public Overloads Shared Function Deserialize(s As IO.Stream) As nachrichtgvzdatenaustausch2500001GrunddatenVerfahrensdatenBeteiligungAuswahl_Beteiligter
        ' Reads from the stream's current position and does not close the stream; the caller keeps
        ' ownership of it.
        Return CType(Serializer.Deserialize(s), nachrichtgvzdatenaustausch2500001GrunddatenVerfahrensdatenBeteiligungAuswahl_Beteiligter)
    End Function

    ''' <summary> Serialisiert dieses Objekt als XML-File und gibt True zurück, oder False bei Fehler. </summary>
    Public Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
        ' Clears exception first, so it is Nothing after a successful save. Any failure, from
        ' serialization or from file access, comes back as False.
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary> Serialisiert dieses Objekt als XML-File. </summary>
    ''' <exception cref="System.InvalidOperationException">Wird ausgelöst, wenn während der XML-Serialisierung ein Fehler auftritt.</exception>
    Public Overridable Sub SaveToFile(fileName As String)
        ' The whole document is built as a string before the file is touched, so a serialization
        ' error leaves an existing file unchanged.
        Dim streamWriter As IO.StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize()
            Dim xmlFile As IO.FileInfo = new IO.FileInfo(fileName)
            ' CreateText creates the file or overwrites an existing one. It writes UTF-8 without a
            ' byte order mark, which matches the utf-8 named in the declaration.
            streamWriter = xmlFile.CreateText()
            ' WriteLine adds a line break after the closing tag, so the file ends with trailing
            ' whitespace after the root element.
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()

        Finally
            ' Releases the file when writing failed before Close. After Close this has no effect.
            If Not streamWriter Is Nothing Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    ''' <summary> Lädt das XML-File in ein neues Objekt. Returns True, wenn erfolgreich oder False bei Fehler. </summary>
    Public Overloads Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtgvzdatenaustausch2500001GrunddatenVerfahrensdatenBeteiligungAuswahl_Beteiligter, ByRef exception As Exception) As Boolean
        ' Clears both outputs first. A missing file, a read error or invalid XML all give False
        ' with obj set to Nothing.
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
    ''' <summary> Lädt das XML-File in ein neues Objekt. Returns True, wenn erfolgreich oder False bei Fehler. </summary>
    Public Overloads Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtgvzdatenaustausch2500001GrunddatenVerfahrensdatenBeteiligungAuswahl_Beteiligter) As Boolean
        ' Works like the three-argument form, without the cause.
        Dim ex As Exception = Nothing
        Return LoadFromFile(fileName, obj, ex)
    End Function

    ''' <summary> Lädt das XML-File in ein neues Objekt. </summary>
    ''' <exception cref="System.IO.FileNotFoundException"></exception>
    ''' <exception cref="System.InvalidOperationException">Wird ausgelöst, wenn während der Deserialisierung ein Fehler auftritt.</exception>
    Public Overloads Shared Function LoadFromFile(fileName As String) As nachrichtgvzdatenaustausch2500001GrunddatenVerfahrensdatenBeteiligungAuswahl_Beteiligter
        ' FileMode.Open throws FileNotFoundException when the file does not exist; it never
        ' creates a file.
        Dim file As IO.FileStream = Nothing
        Dim sr As IO.StreamReader = Nothing
        Try
            file = New IO.FileStream(fileName, IO.FileMode.Open, IO.FileAccess.Read)
            ' The reader takes the encoding from a byte order mark if there is one and assumes
            ' UTF-8 otherwise.
            sr = New IO.StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            ' The file is closed before parsing, so it is not held open while the XML is
            ' deserialized.
            sr.Close()
            file.Close()

            Return Deserialize(xmlString)
        Finally
            ' On the normal path both were already closed. These calls release the file when
            ' reading failed.
            If Not file Is Nothing Then
                file.Dispose()
            End If
            If Not sr Is Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function

#End Region

End Class

''' <summary>
''' Root of the takeover confirmation message, written as element
''' "nachricht.gvz.uebernahmebestaetigung.2500002" in the XJustiz namespace. It holds a message
''' header, base data and the list of confirmations.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de"),  _
 System.Xml.Serialization.XmlRootAttribute("nachricht.gvz.uebernahmebestaetigung.2500002", [Namespace]:="http://www.xjustiz.de", IsNullable:=false)>  _
Public Class nachrichtgvzuebernahmebestaetigung2500002
    
    Private mnachrichtenkopf As nachrichtgvzuebernahmebestaetigung2500002Nachrichtenkopf
    
    Private mgrunddaten As nachrichtgvzuebernahmebestaetigung2500002Grunddaten
    
    Private mfachdaten As System.Collections.Generic.List(Of nachrichtgvzuebernahmebestaetigung2500002Uebernahmebestaetigung)
    
    ''' <summary>
    ''' Reading this property creates an empty header when none is set. Because
    ''' ShouldSerializenachrichtenkopf checks the field, even a read makes the header appear in the
    ''' output.
    ''' </summary>
    Public Property nachrichtenkopf() As nachrichtgvzuebernahmebestaetigung2500002Nachrichtenkopf
        Get
            If (Me.mnachrichtenkopf Is Nothing) Then
                Me.mnachrichtenkopf = New nachrichtgvzuebernahmebestaetigung2500002Nachrichtenkopf()
            End If
            Return Me.mnachrichtenkopf
        End Get
        Set
            Me.mnachrichtenkopf = value
        End Set
    End Property
    
    ''' <summary>
    ''' Behaves like nachrichtenkopf: reading creates the element, and it is then written.
    ''' </summary>
    Public Property grunddaten() As nachrichtgvzuebernahmebestaetigung2500002Grunddaten
        Get
            If (Me.mgrunddaten Is Nothing) Then
                Me.mgrunddaten = New nachrichtgvzuebernahmebestaetigung2500002Grunddaten()
            End If
            Return Me.mgrunddaten
        End Get
        Set
            Me.mgrunddaten = value
        End Set
    End Property
    
    ''' <summary>
    ''' Written as a fachdaten element with one uebernahmebestaetigung child per list entry. The
    ''' getter never returns Nothing, so callers can add entries directly.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayItemAttribute("uebernahmebestaetigung", IsNullable:=false)>  _
    Public Property fachdaten() As System.Collections.Generic.List(Of nachrichtgvzuebernahmebestaetigung2500002Uebernahmebestaetigung)
        Get
            If (Me.mfachdaten Is Nothing) Then
                Me.mfachdaten = New System.Collections.Generic.List(Of nachrichtgvzuebernahmebestaetigung2500002Uebernahmebestaetigung)()
            End If
            Return Me.mfachdaten
        End Get
        Set
            Me.mfachdaten = value
        End Set
    End Property

    ''' <summary>
    ''' The getter replaces Nothing with an empty list, so reading Count cannot fail. The result is
    ''' False for a missing or empty list, which leaves fachdaten out. Calling this also creates the
    ''' list.
    ''' </summary>
    Public Overridable Function ShouldSerializefachdaten() As Boolean
        Return Not (Me.fachdaten Is Nothing) And Me.fachdaten.Count > 0
    End Function
    
    ''' <summary>
    ''' Checks the field rather than the property, so asking does not create a header.
    ''' </summary>
    Public Overridable Function ShouldSerializenachrichtenkopf() As Boolean
        return not object.Equals(me.mnachrichtenkopf,Nothing)
    End Function
    
    Public Overridable Function ShouldSerializegrunddaten() As Boolean
        return not object.Equals(me.mgrunddaten,Nothing)
    End Function

#Region "manual"
    ''' <summary>
    ''' As in the party choice class, one shared serializer for this root type is built on first
    ''' use.
    ''' </summary>
    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

    Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
        Get
            If (sSerializer Is Nothing) Then
                sSerializer = (new System.Xml.Serialization.XmlSerializerFactory()).CreateSerializer(GetType(nachrichtgvzuebernahmebestaetigung2500002))
            End If
            Return sSerializer
        End Get
    End Property

    ''' <summary> Serialisiert dieses Objekt in einen XML-String. </summary>
    Public Overridable Function Serialize() As String
        ' Works like the party choice Serialize: it writes a full document with declaration and
        ' rewinds before reading it back.
        Dim xmlReader As IO.StreamReader = Nothing
        Dim memStream As IO.MemoryStream = Nothing
        Try
            memStream = New IO.MemoryStream()
            Dim xmlSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
            Dim xmlWriter As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(memStream, xmlSettings)

            Serializer.Serialize(xmlWriter, Me)

            memStream.Seek(0, IO.SeekOrigin.Begin)
            xmlReader = New IO.StreamReader(memStream)
            Return xmlReader.ReadToEnd()

        Finally
            If Not xmlReader Is Nothing Then
                xmlReader.Dispose()
            End If
            If Not memStream Is Nothing Then
                memStream.Dispose()
            End If
        End Try
    End Function

    ''' <summary> Deserialisiert einen String in ein neues Objekt. Returns True, wenn erfolgreich oder False bei Fehler. </summary>
    Public Overloads Shared Function Deserialize(input As String, ByRef obj As nachrichtgvzuebernahmebestaetigung2500002, ByRef exception As Exception) As Boolean
        ' On failure obj is Nothing and exception holds the cause; every exception type is caught.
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
    ''' <summary> Deserialisiert einen String in ein neues Objekt. Returns True, wenn erfolgreich oder False bei Fehler. </summary>
    Public Overloads Shared Function Deserialize(input As String, ByRef obj As nachrichtgvzuebernahmebestaetigung2500002) As Boolean
        Dim ex As Exception = Nothing
        Return Deserialize(input, obj, ex)
    End Function

    ''' <summary> Deserialisiert einen String in ein neues Objekt. </summary>
    ''' <exception cref="System.InvalidOperationException">Wird ausgelöst, wenn während der XML-Deserialisierung ein Fehler auftritt.</exception>
    Public Overloads Shared Function Deserialize(input As String) As nachrichtgvzuebernahmebestaetigung2500002
        ' Besides malformed XML, a document whose root is not
        ' nachricht.gvz.uebernahmebestaetigung.2500002 in the XJustiz namespace throws
        ' InvalidOperationException.
        Dim strReader As IO.StringReader = Nothing
        Try
            strReader = New IO.StringReader(input)
            Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(strReader)), nachrichtgvzuebernahmebestaetigung2500002)
        Finally
            If Not strReader Is Nothing Then
                strReader.Dispose()
            End If
        End Try
    End Function

    ''' <summary> Deserialisiert von einem Stream in ein neues Objekt. </summary>
    ''' <exception cref="System.InvalidOperationException">Wird ausgelöst, wenn während der XML-Deserialisierung ein Fehler auftritt.</exception>
    Public Overloads Shared Function Deserialize(s As IO.Stream) As nachrichtgvzuebernahmebestaetigung2500002
        ' Does not close the stream and reads from its current position.
        Return CType(Serializer.Deserialize(s), nachrichtgvzuebernahmebestaetigung2500002)
    End Function

    ''' <summary> Serialisiert dieses Objekt als XML-File und gibt True zurück, oder False bei Fehler. </summary>
    Public Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary> Serialisiert dieses Objekt als XML-File. </summary>
    ''' <exception cref="System.InvalidOperationException">Wird ausgelöst, wenn während der XML-Serialisierung ein Fehler auftritt.</exception>
    Public Overridable Sub SaveToFile(fileName As String)
        Dim streamWriter As IO.StreamWriter = Nothing
        Try
            ' The string is complete before CreateText runs, so a failed serialization leaves an
            ' existing file untouched.
            Dim xmlString As String = Serialize()
            Dim xmlFile As IO.FileInfo = new IO.FileInfo(fileName)
            streamWriter = xmlFile.CreateText()
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()

        Finally
            If Not streamWriter Is Nothing Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    ''' <summary> Lädt das XML-File in ein neues Objekt. Returns True, wenn erfolgreich oder False bei Fehler. </summary>
    Public Overloads Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtgvzuebernahmebestaetigung2500002, ByRef exception As Exception) As Boolean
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
    ''' <summary> Lädt das XML-File in ein neues Objekt. Returns True, wenn erfolgreich oder False bei Fehler. </summary>
    Public Overloads Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtgvzuebernahmebestaetigung2500002) As Boolean
        Dim ex As Exception = Nothing
        Return LoadFromFile(fileName, obj, ex)
    End Function

    ''' <summary> Lädt das XML-File in ein neues Objekt. </summary>
    ''' <exception cref="System.IO.FileNotFoundException"></exception>
    ''' <exception cref="System.InvalidOperationException">Wird ausgelöst, wenn während der Deserialisierung ein Fehler auftritt.</exception>
    Public Overloads Shared Function LoadFromFile(fileName As String) As nachrichtgvzuebernahmebestaetigung2500002
        Dim file As IO.FileStream = Nothing
        Dim sr As IO.StreamReader = Nothing
        Try
            ' Throws FileNotFoundException for a missing file. The file is fully read and closed
            ' before parsing.
            file = New IO.FileStream(fileName, IO.FileMode.Open, IO.FileAccess.Read)
            sr = New IO.StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            file.Close()

            Return Deserialize(xmlString)
        Finally
            If Not file Is Nothing Then
                file.Dispose()
            End If
            If Not sr Is Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function

#End Region

End Class

''' <summary>
''' Message header of the takeover confirmation. All of its content comes from
''' TypeGVZNachrichtenkopf.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class nachrichtgvzuebernahmebestaetigung2500002Nachrichtenkopf
    Inherits TypeGVZNachrichtenkopf

#Region "manual"
    ''' <summary>
    ''' Built for this derived type, so it reads and writes the header as its own document root
    ''' rather than as the base type.
    ''' </summary>
    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

    Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
        Get
            If (sSerializer Is Nothing) Then
                sSerializer = (new System.Xml.Serialization.XmlSerializerFactory()).CreateSerializer(GetType(nachrichtgvzuebernahmebestaetigung2500002Nachrichtenkopf))
            End If
            Return sSerializer
        End Get
    End Property

    ''' <summary> Serialisiert dieses Objekt in einen XML-String. </summary>
    Public Overridable Shadows Function Serialize() As String
        ' Shadows hides any base member of this name. A call through a TypeGVZNachrichtenkopf
        ' reference does not reach this method.
        Dim xmlReader As IO.StreamReader = Nothing
        Dim memStream As IO.MemoryStream = Nothing
        Try
            memStream = New IO.MemoryStream()
            Dim xmlSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
            Dim xmlWriter As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(memStream, xmlSettings)

            Serializer.Serialize(xmlWriter, Me)

            memStream.Seek(0, IO.SeekOrigin.Begin)
            xmlReader = New IO.StreamReader(memStream)
            Return xmlReader.ReadToEnd()

        Finally
            If Not xmlReader Is Nothing Then
                xmlReader.Dispose()
            End If
            If Not memStream Is Nothing Then
                memStream.Dispose()
            End If
        End Try
    End Function

    ''' <summary> Deserialisiert einen String in ein neues Objekt. Returns True, wenn erfolgreich oder False bei Fehler. </summary>
    Public Overloads Shared Function Deserialize(input As String, ByRef obj As nachrichtgvzuebernahmebestaetigung2500002Nachrichtenkopf, ByRef exception As Exception) As Boolean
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
    ''' <summary> Deserialisiert einen String in ein neues Objekt. Returns True, wenn erfolgreich oder False bei Fehler. </summary>
    Public Overloads Shared Function Deserialize(input As String, ByRef obj As nachrichtgvzuebernahmebestaetigung2500002Nachrichtenkopf) As Boolean
        Dim ex As Exception = Nothing
        Return Deserialize(input, obj, ex)
    End Function

    ''' <summary> Deserialisiert einen String in ein neues Objekt. </summary>
    ''' <exception cref="System.InvalidOperationException">Wird ausgelöst, wenn während der XML-Deserialisierung ein Fehler auftritt.</exception>
    Public Overloads Shared Function Deserialize(input As String) As nachrichtgvzuebernahmebestaetigung2500002Nachrichtenkopf
        Dim strReader As IO.StringReader = Nothing
        Try
            strReader = New IO.StringReader(input)
            Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(strReader)), nachrichtgvzuebernahmebestaetigung2500002Nachrichtenkopf)
        Finally
            If Not strReader Is Nothing Then
                strReader.Dispose()
            End If
        End Try
    End Function

    ''' <summary> Deserialisiert von einem Stream in ein neues Objekt. </summary>
    ''' <exception cref="System.InvalidOperationException">Wird ausgelöst, wenn während der XML-Deserialisierung ein Fehler auftritt.</exception>
    Public Overloads Shared Function Deserialize(s As IO.Stream) As nachrichtgvzuebernahmebestaetigung2500002Nachrichtenkopf
        Return CType(Serializer.Deserialize(s), nachrichtgvzuebernahmebestaetigung2500002Nachrichtenkopf)
    End Function

    ''' <summary> Serialisiert dieses Objekt als XML-File und gibt True zurück, oder False bei Fehler. </summary>
    Public Overridable Shadows Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
        ' Clears exception first. Any failure comes back as False instead of being thrown.
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary> Serialisiert dieses Objekt als XML-File. </summary>
    ''' <exception cref="System.InvalidOperationException">Wird ausgelöst, wenn während der XML-Serialisierung ein Fehler auftritt.</exception>
    Public Overridable Shadows Sub SaveToFile(fileName As String)
        ' Also shadowed. It writes the output of this class's Serialize, so the file root is the
        ' derived header type.
        Dim streamWriter As IO.StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize()
            Dim xmlFile As IO.FileInfo = new IO.FileInfo(fileName)
            streamWriter = xmlFile.CreateText()
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()

        Finally
            If Not streamWriter Is Nothing Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    ''' <summary> Lädt das XML-File in ein neues Objekt. Returns True, wenn erfolgreich oder False bei Fehler. </summary>
    Public Overloads Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtgvzuebernahmebestaetigung2500002Nachrichtenkopf, ByRef exception As Exception) As Boolean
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
    ''' <summary> Lädt das XML-File in ein neues Objekt. Returns True, wenn erfolgreich oder False bei Fehler. </summary>
    Public Overloads Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtgvzuebernahmebestaetigung2500002Nachrichtenkopf) As Boolean
        Dim ex As Exception = Nothing
        Return LoadFromFile(fileName, obj, ex)
    End Function

    ''' <summary> Lädt das XML-File in ein neues Objekt. </summary>
    ''' <exception cref="System.IO.FileNotFoundException"></exception>
    ''' <exception cref="System.InvalidOperationException">Wird ausgelöst, wenn während der Deserialisierung ein Fehler auftritt.</exception>
    Public Overloads Shared Function LoadFromFile(fileName As String) As nachrichtgvzuebernahmebestaetigung2500002Nachrichtenkopf
        Dim file As IO.FileStream = Nothing
        Dim sr As IO.StreamReader = Nothing
        Try
            ' Throws FileNotFoundException for a missing file and never creates one.
            file = New IO.FileStream(fileName, IO.FileMode.Open, IO.FileAccess.Read)
            sr = New IO.StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            file.Close()

            Return Deserialize(xmlString)
        Finally
            If Not file Is Nothing Then
                file.Dispose()
            End If
            If Not sr Is Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function

#End Region

End Class

''' <summary>
''' Base data of the takeover confirmation. It carries only the xjustizVersion attribute.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class nachrichtgvzuebernahmebestaetigung2500002Grunddaten
    
    ''' <summary>
    ''' New instances start at "2.4.0". When deserialized XML has no xjustizVersion attribute, this
    ''' value stays, because the serializer creates the object through the constructor and only sets
    ''' attributes that are present.
    ''' </summary>
    Private mxjustizVersion As String = "2.4.0"
    
    ''' <summary>
    ''' Written as an attribute of grunddaten. A value of Nothing leaves the attribute out.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property xjustizVersion() As String
        Get
            Return Me.mxjustizVersion
        End Get
        Set
            Me.mxjustizVersion = value
        End Set
    End Property

#Region "manual"
    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

    Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
        Get
            If (sSerializer Is Nothing) Then
                sSerializer = (new System.Xml.Serialization.XmlSerializerFactory()).CreateSerializer(GetType(nachrichtgvzuebernahmebestaetigung2500002Grunddaten))
            End If
            Return sSerializer
        End Get
    End Property

    ''' <summary> Serialisiert dieses Objekt in einen XML-String. </summary>
    Public Overridable Function Serialize() As String
        Dim xmlReader As IO.StreamReader = Nothing
        Dim memStream As IO.MemoryStream = Nothing
        Try
            memStream = New IO.MemoryStream()
            Dim xmlSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
            Dim xmlWriter As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(memStream, xmlSettings)

            Serializer.Serialize(xmlWriter, Me)

            memStream.Seek(0, IO.SeekOrigin.Begin)
            xmlReader = New IO.StreamReader(memStream)
            Return xmlReader.ReadToEnd()

        Finally
            If Not xmlReader Is Nothing Then
                xmlReader.Dispose()
            End If
            If Not memStream Is Nothing Then
                memStream.Dispose()
            End If
        End Try
    End Function

    ''' <summary> Deserialisiert einen String in ein neues Objekt. Returns True, wenn erfolgreich oder False bei Fehler. </summary>
    Public Overloads Shared Function Deserialize(input As String, ByRef obj As nachrichtgvzuebernahmebestaetigung2500002Grunddaten, ByRef exception As Exception) As Boolean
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
    ''' <summary> Deserialisiert einen String in ein neues Objekt. Returns True, wenn erfolgreich oder False bei Fehler. </summary>
    Public Overloads Shared Function Deserialize(input As String, ByRef obj As nachrichtgvzuebernahmebestaetigung2500002Grunddaten) As Boolean
        Dim ex As Exception = Nothing
        Return Deserialize(input, obj, ex)
    End Function

    ''' <summary> Deserialisiert einen String in ein neues Objekt. </summary>
    ''' <exception cref="System.InvalidOperationException">Wird ausgelöst, wenn während der XML-Deserialisierung ein Fehler auftritt.</exception>
    Public Overloads Shared Function Deserialize(input As String) As nachrichtgvzuebernahmebestaetigung2500002Grunddaten
        Dim strReader As IO.StringReader = Nothing
        Try
            strReader = New IO.StringReader(input)
            Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(strReader)), nachrichtgvzuebernahmebestaetigung2500002Grunddaten)
        Finally
            If Not strReader Is Nothing Then
                strReader.Dispose()
            End If
        End Try
    End Function

    ''' <summary> Deserialisiert von einem Stream in ein neues Objekt. </summary>
    ''' <exception cref="System.InvalidOperationException">Wird ausgelöst, wenn während der XML-Deserialisierung ein Fehler auftritt.</exception>
    Public Overloads Shared Function Deserialize(s As IO.Stream) As nachrichtgvzuebernahmebestaetigung2500002Grunddaten
        Return CType(Serializer.Deserialize(s), nachrichtgvzuebernahmebestaetigung2500002Grunddaten)
    End Function

    ''' <summary> Serialisiert dieses Objekt als XML-File und gibt True zurück, oder False bei Fehler. </summary>
    Public Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary> Serialisiert dieses Objekt als XML-File. </summary>
    ''' <exception cref="System.InvalidOperationException">Wird ausgelöst, wenn während der XML-Serialisierung ein Fehler auftritt.</exception>
    Public Overridable Sub SaveToFile(fileName As String)
        Dim streamWriter As IO.StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize()
            Dim xmlFile As IO.FileInfo = new IO.FileInfo(fileName)
            streamWriter = xmlFile.CreateText()
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()

        Finally
            If Not streamWriter Is Nothing Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    ''' <summary> Lädt das XML-File in ein neues Objekt. Returns True, wenn erfolgreich oder False bei Fehler. </summary>
    Public Overloads Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtgvzuebernahmebestaetigung2500002Grunddaten, ByRef exception As Exception) As Boolean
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
    ''' <summary> Lädt das XML-File in ein neues Objekt. Returns True, wenn erfolgreich oder False bei Fehler. </summary>
    Public Overloads Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtgvzuebernahmebestaetigung2500002Grunddaten) As Boolean
        Dim ex As Exception = Nothing
        Return LoadFromFile(fileName, obj, ex)
    End Function

    ''' <summary> Lädt das XML-File in ein neues Objekt. </summary>
    ''' <exception cref="System.IO.FileNotFoundException"></exception>
    ''' <exception cref="System.InvalidOperationException">Wird ausgelöst, wenn während der Deserialisierung ein Fehler auftritt.</exception>
    Public Overloads Shared Function LoadFromFile(fileName As String) As nachrichtgvzuebernahmebestaetigung2500002Grunddaten
        Dim file As IO.FileStream = Nothing
        Dim sr As IO.StreamReader = Nothing
        Try
            file = New IO.FileStream(fileName, IO.FileMode.Open, IO.FileAccess.Read)
            sr = New IO.StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            file.Close()

            Return Deserialize(xmlString)
        Finally
            If Not file Is Nothing Then
                file.Dispose()
            End If
            If Not sr Is Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function

#End Region

End Class

''' <summary>
''' One confirmation entry, pairing the az.abgebender_GV and az.uebernehmender_GV elements.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class nachrichtgvzuebernahmebestaetigung2500002Uebernahmebestaetigung
    
    Private mazabgebender_GV As nachrichtgvzuebernahmebestaetigung2500002UebernahmebestaetigungAzabgebender_GV
    
    Private mazuebernehmender_GV As nachrichtgvzuebernahmebestaetigung2500002UebernahmebestaetigungAzuebernehmender_GV
    
    ''' <summary>
    ''' The element name contains a dot, which a property name cannot hold, so the name is set here.
    ''' Renaming the property does not change the XML.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("az.abgebender_GV")>  _
    Public Property azabgebender_GV() As nachrichtgvzuebernahmebestaetigung2500002UebernahmebestaetigungAzabgebender_GV
        Get
            ' A read creates the value, and ShouldSerializeazabgebender_GV then reports it. The
            ' element is therefore written even if it was only read and left empty.
            If (Me.mazabgebender_GV Is Nothing) Then
                Me.mazabgebender_GV = New nachrichtgvzuebernahmebestaetigung2500002UebernahmebestaetigungAzabgebender_GV()
            End If
            Return Me.mazabgebender_GV
        End Get
        Set
            Me.mazabgebender_GV = value
        End Set
    End Property
    
    ''' <summary>
    ''' Same rule as azabgebender_GV: the element name is fixed here, and a read creates the value
    ''' so that it gets written.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("az.uebernehmender_GV")>  _
    Public Property azuebernehmender_GV() As nachrichtgvzuebernahmebestaetigung2500002UebernahmebestaetigungAzuebernehmender_GV
        Get
            If (Me.mazuebernehmender_GV Is Nothing) Then
                Me.mazuebernehmender_GV = New nachrichtgvzuebernahmebestaetigung2500002UebernahmebestaetigungAzuebernehmender_GV()
            End If
            Return Me.mazuebernehmender_GV
        End Get
        Set
            Me.mazuebernehmender_GV = value
        End Set
    End Property

#Region "manual"
    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

    Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
        Get
            If (sSerializer Is Nothing) Then
                sSerializer = (new System.Xml.Serialization.XmlSerializerFactory()).CreateSerializer(GetType(nachrichtgvzuebernahmebestaetigung2500002Uebernahmebestaetigung))
            End If
            Return sSerializer
        End Get
    End Property

    ''' <summary>
    ''' Checks the field, so a reference that was never read or set is left out of the output.
    ''' </summary>
    Public Overridable Function ShouldSerializeazabgebender_GV() As Boolean
        Return Not object.Equals(Me.mazabgebender_GV, Nothing)
    End Function

    ''' <summary>
    ''' Checks the field, so reading azuebernehmender_GV beforehand makes this return True.
    ''' </summary>
    Public Overridable Function ShouldSerializeazuebernehmender_GV() As Boolean
        Return Not object.Equals(Me.mazuebernehmender_GV, Nothing)
    End Function

    ''' <summary> Serialisiert dieses Objekt in einen XML-String. </summary>
    Public Overridable Function Serialize() As String
        Dim xmlReader As IO.StreamReader = Nothing
        Dim memStream As IO.MemoryStream = Nothing
        Try
            memStream = New IO.MemoryStream()
            Dim xmlSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
            Dim xmlWriter As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(memStream, xmlSettings)

            Serializer.Serialize(xmlWriter, Me)

            memStream.Seek(0, IO.SeekOrigin.Begin)
            xmlReader = New IO.StreamReader(memStream)
            Return xmlReader.ReadToEnd()

        Finally
            If Not xmlReader Is Nothing Then
                xmlReader.Dispose()
            End If
            If Not memStream Is Nothing Then
                memStream.Dispose()
            End If
        End Try
    End Function

    ''' <summary> Deserialisiert einen String in ein neues Objekt. Returns True, wenn erfolgreich oder False bei Fehler. </summary>
    Public Overloads Shared Function Deserialize(input As String, ByRef obj As nachrichtgvzuebernahmebestaetigung2500002Uebernahmebestaetigung, ByRef exception As Exception) As Boolean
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
    ''' <summary> Deserialisiert einen String in ein neues Objekt. Returns True, wenn erfolgreich oder False bei Fehler. </summary>
    Public Overloads Shared Function Deserialize(input As String, ByRef obj As nachrichtgvzuebernahmebestaetigung2500002Uebernahmebestaetigung) As Boolean
        Dim ex As Exception = Nothing
        Return Deserialize(input, obj, ex)
    End Function

    ''' <summary> Deserialisiert einen String in ein neues Objekt. </summary>
    ''' <exception cref="System.InvalidOperationException">Wird ausgelöst, wenn während der XML-Deserialisierung ein Fehler auftritt.</exception>
    Public Overloads Shared Function Deserialize(input As String) As nachrichtgvzuebernahmebestaetigung2500002Uebernahmebestaetigung
        Dim strReader As IO.StringReader = Nothing
        Try
            strReader = New IO.StringReader(input)
            Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(strReader)), nachrichtgvzuebernahmebestaetigung2500002Uebernahmebestaetigung)
        Finally
            If Not strReader Is Nothing Then
                strReader.Dispose()
            End If
        End Try
    End Function

    ''' <summary> Deserialisiert von einem Stream in ein neues Objekt. </summary>
    ''' <exception cref="System.InvalidOperationException">Wird ausgelöst, wenn während der XML-Deserialisierung ein Fehler auftritt.</exception>
    Public Overloads Shared Function Deserialize(s As IO.Stream) As nachrichtgvzuebernahmebestaetigung2500002Uebernahmebestaetigung
        Return CType(Serializer.Deserialize(s), nachrichtgvzuebernahmebestaetigung2500002Uebernahmebestaetigung)
    End Function

    ''' <summary> Serialisiert dieses Objekt als XML-File und gibt True zurück, oder False bei Fehler. </summary>
    Public Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary> Serialisiert dieses Objekt als XML-File. </summary>
    ''' <exception cref="System.InvalidOperationException">Wird ausgelöst, wenn während der XML-Serialisierung ein Fehler auftritt.</exception>
    Public Overridable Sub SaveToFile(fileName As String)
        Dim streamWriter As IO.StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize()
            Dim xmlFile As IO.FileInfo = new IO.FileInfo(fileName)
            streamWriter = xmlFile.CreateText()
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()

        Finally
            If Not streamWriter Is Nothing Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    ''' <summary> Lädt das XML-File in ein neues Objekt. Returns True, wenn erfolgreich oder False bei Fehler. </summary>
    Public Overloads Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtgvzuebernahmebestaetigung2500002Uebernahmebestaetigung, ByRef exception As Exception) As Boolean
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
    ''' <summary> Lädt das XML-File in ein neues Objekt. Returns True, wenn erfolgreich oder False bei Fehler. </summary>
    Public Overloads Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtgvzuebernahmebestaetigung2500002Uebernahmebestaetigung) As Boolean
        Dim ex As Exception = Nothing
        Return LoadFromFile(fileName, obj, ex)
    End Function

    ''' <summary> Lädt das XML-File in ein neues Objekt. </summary>
    ''' <exception cref="System.IO.FileNotFoundException"></exception>
    ''' <exception cref="System.InvalidOperationException">Wird ausgelöst, wenn während der Deserialisierung ein Fehler auftritt.</exception>
    Public Overloads Shared Function LoadFromFile(fileName As String) As nachrichtgvzuebernahmebestaetigung2500002Uebernahmebestaetigung
        Dim file As IO.FileStream = Nothing
        Dim sr As IO.StreamReader = Nothing
        Try
            file = New IO.FileStream(fileName, IO.FileMode.Open, IO.FileAccess.Read)
            sr = New IO.StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            file.Close()

            Return Deserialize(xmlString)
        Finally
            If Not file Is Nothing Then
                file.Dispose()
            End If
            If Not sr Is Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function

#End Region

End Class
End Namespace
