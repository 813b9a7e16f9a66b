Namespace XMeld30

    ''' <summary>
    ''' Marital-status record with dates, end reason and place of the last marriage or partnership.
    ''' The XmlInclude entry lets this class's serializer also accept and emit
    ''' typeFamilienstandNurBegruendungOhnePflichtangaben instances, which then carry an xsi:type
    ''' marker instead of needing their own root type.
    ''' </summary>
    <Serializable(), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(typeFamilienstandNurBegruendungOhnePflichtangaben)), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.FamilienstandOhnePflichtangaben", Namespace:="http://www.osci.de/xmeld30")>
    Public Class typeFamilienstandOhnePflichtangaben

        ''' <summary>
        ''' Reference-typed child, filled by the constructor. XmlSerializer omits a reference
        ''' property whose value is Nothing, so setting it to Nothing drops the element from the
        ''' output.
        ''' </summary>
        Private mbeendigungsgrund As CodeFamilienstandBeendigungsgrund
        ''' <summary>
        ''' Partly-known start date, also pre-created in the constructor so a new instance always
        ''' has an object to fill in.
        ''' </summary>
        Private mdatumBeginn As TeilbekanntesDatum
        Public Property beendigungsgrund() As CodeFamilienstandBeendigungsgrund
            Get
                Return Me.mbeendigungsgrund
            End Get
            Set(ByVal Value As CodeFamilienstandBeendigungsgrund)
                Me.mbeendigungsgrund = Value
            End Set
        End Property

        Public Property datumBeginn() As TeilbekanntesDatum
            Get
                Return Me.mdatumBeginn
            End Get
            Set(ByVal Value As TeilbekanntesDatum)
                Me.mdatumBeginn = Value
            End Set
        End Property

        ''' <summary>
        ''' DataType "date" makes the serializer write only the year-month-day part, so any time of
        ''' day stored in the Date is lost on a round trip. Date is a value type, so the element is
        ''' always written, even when unset, as Date's default value.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>
        Public Property datumEnde() As Date
            Get
                Return Me.mdatumEnde
            End Get
            Set(ByVal Value As Date)
                Me.mdatumEnde = Value
            End Set
        End Property
        ''' <summary>
        ''' Backing field for datumEnde. It is declared after its property, which has no effect on
        ''' serialization because the serializer reads the public property and not this field.
        ''' </summary>
        Private mdatumEnde As Date

        ''' <summary>
        ''' Family-status code object, created in the constructor like the other reference-typed
        ''' children.
        ''' </summary>
        Private mfamilienstand As CodeFamilienstand

        Public Property familienstand() As CodeFamilienstand
            Get
                Return Me.mfamilienstand
            End Get
            Set(ByVal Value As CodeFamilienstand)
                Me.mfamilienstand = Value
            End Set
        End Property

        ''' <summary>
        ''' Place of the last marriage or partnership as free text. No default is assigned, so it
        ''' stays Nothing and its element is omitted until a caller sets it.
        ''' </summary>
        Private mortletzteeheoderlp As String
        ''' <summary>
        ''' State or territory code for the same place, pre-created in the constructor so callers
        ''' can fill its fields without a Nothing check.
        ''' </summary>
        Private mortstaatletzteeheoderlp As CodeGebiet


        ''' <summary>
        ''' The explicit element name puts dots into the XML name, which a VB identifier cannot
        ''' contain. Renaming the property leaves the XML unchanged, but changing this string breaks
        ''' compatibility with existing documents.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("ort.letzte.ehe.oder.lp")>
        Public Property ortletzteeheoderlp() As String
            Get
                Return Me.mortletzteeheoderlp
            End Get
            Set(ByVal Value As String)
                Me.mortletzteeheoderlp = Value
            End Set
        End Property

        ''' <summary>
        ''' Mapped to a dotted element name in the same way as the free-text place above.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("ortstaat.letzte.ehe.oder.lp")>
        Public Property ortstaatletzteeheoderlp() As CodeGebiet
            Get
                Return Me.mortstaatletzteeheoderlp
            End Get
            Set(ByVal Value As CodeGebiet)
                Me.mortstaatletzteeheoderlp = Value
            End Set
        End Property

        ''' <summary>
        ''' Start date of the preceding partnership. It has the same date-only, always-written
        ''' behaviour as datumEnde.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="date")> _
        Public Property datumBeginnVorausgegangeneLP() As Date
            Get
                Return Me.mdatumBeginnVorausgegangeneLP
            End Get
            Set(ByVal Value As Date)
                Me.mdatumBeginnVorausgegangeneLP = Value
            End Set
        End Property

        ''' <summary>
        ''' Backing field for datumBeginnVorausgegangeneLP, which defaults to Date's minimum value
        ''' until set.
        ''' </summary>
        Private mdatumBeginnVorausgegangeneLP As Date

        ''' <summary>
        ''' Creates the four reference-typed children so a fresh instance can be filled property by
        ''' property. The Date fields keep their defaults and the free-text place stays Nothing. The
        ''' derived class declares no constructor, so it gets this same initialization through its
        ''' implicit base call.
        ''' </summary>
        Sub New()
            Me.mortstaatletzteeheoderlp = New CodeGebiet
            Me.mfamilienstand = New CodeFamilienstand
            Me.mdatumBeginn = New TeilbekanntesDatum
            Me.mbeendigungsgrund = New CodeFamilienstandBeendigungsgrund
        End Sub

        ''' <summary>
        ''' Cache of the serializer for this exact class, shared by all instances and filled lazily
        ''' by Serializer.
        ''' </summary>
        Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

        ''' <summary>
        ''' Builds the serializer through XmlSerializerFactory only when the cache is empty, then
        ''' returns the cached one. Building the mapping for a type is costly, so it is done at most
        ''' once per successful cache fill.
        ''' </summary>
        Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
            Get
                If (sSerializer Is Nothing) Then
                    Dim factory As System.Xml.Serialization.XmlSerializerFactory = New System.Xml.Serialization.XmlSerializerFactory()
                    sSerializer = factory.CreateSerializer(GetType(typeFamilienstandOhnePflichtangaben))
                End If
                Return sSerializer
            End Get
        End Property

        ''' <summary>
        ''' Serializes this instance into an in-memory stream using the given encoding, then decodes
        ''' the bytes back into a String with the same encoding. The encoding therefore shows up in
        ''' the XML declaration, while the caller receives ordinary .NET text.
        ''' </summary>
        Public Overridable Overloads Function Serialize(ByVal encoding As System.Text.Encoding) As String
            Dim aReader As System.IO.StreamReader = Nothing
            Dim aStream As System.IO.MemoryStream = Nothing
            Dim aXMLWriterSettings As System.Xml.XmlWriterSettings
            Dim aXMLWriter As System.Xml.XmlWriter
            Try
                ' Any exception raised after this point reaches the Finally block, which disposes
                ' whatever streams were already created. Variables still Nothing are skipped.
                aStream = New System.IO.MemoryStream
                aXMLWriterSettings = New System.Xml.XmlWriterSettings()
                ' The writer encodes bytes with this encoding and names it in the XML declaration.
                ' Using the same encoding for the reader below makes the decoded text match.
                aXMLWriterSettings.Encoding = encoding
                aXMLWriter = System.Xml.XmlWriter.Create(aStream, aXMLWriterSettings)
                ' Calls the private shared Serializer of this class, so the serializer is built
                ' for this type. An instance of the derived class reaching this line is written
                ' with an xsi:type marker, which the XmlInclude entry permits.
                Serializer.Serialize(aXMLWriter, Me)
                ' Writing leaves the stream position at the end. Without rewinding, ReadToEnd
                ' would return an empty string.
                aStream.Seek(0, System.IO.SeekOrigin.Begin)
                ' Reads back with the caller's encoding, so the text returned matches what was
                ' written.
                aReader = New System.IO.StreamReader(aStream, encoding)
                Return aReader.ReadToEnd
            Finally
                ' The reader is disposed before the stream it wraps. The null checks cover a
                ' failure that happens before either object is created.
                If (Not (aReader) Is Nothing) Then
                    aReader.Dispose()
                End If

                If (Not (aStream) Is Nothing) Then
                    aStream.Dispose()
                End If

            End Try
        End Function

        ''' <summary>
        ''' Convenience overload that serializes with UTF-8.
        ''' </summary>
        Public Overridable Overloads Function Serialize() As String
            Return Serialize(System.Text.Encoding.UTF8)
        End Function

        ''' <summary>
        ''' Non-throwing form of Deserialize(String). It returns True and sets obj on success. On
        ''' any exception it returns False, leaves obj Nothing and passes the exception out.
        ''' </summary>
        Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As typeFamilienstandOhnePflichtangaben, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            ' Both outputs are reset first, so after a failure the caller never sees a value left
            ' over from an earlier call.
            obj = Nothing
            Try
                obj = typeFamilienstandOhnePflichtangaben.Deserialize(input)
                Return True
            Catch ex As System.Exception
                exception = ex
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Same as the three-argument form, but the exception is discarded and only the Boolean
        ''' result reports failure.
        ''' </summary>
        Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As typeFamilienstandOhnePflichtangaben) As Boolean
            Dim exception As System.Exception = Nothing
            Return Deserialize(input, obj, exception)
        End Function

        ''' <summary>
        ''' Parses an XML string into a new instance. A Nothing input makes the StringReader
        ''' constructor throw before aReader is assigned, so the Finally block then has nothing to
        ''' dispose.
        ''' </summary>
        Public Overloads Shared Function Deserialize(ByVal input As String) As typeFamilienstandOhnePflichtangaben
            Dim aReader As System.IO.StringReader = Nothing
            Try
                ' Reading from a String means the encoding named in the XML declaration plays no
                ' part. The text is already decoded.
                aReader = New System.IO.StringReader(input)
                ' The cast succeeds for this class and, through XmlInclude, for a derived-class
                ' document. The serializer raises an exception when the root element or the
                ' content does not match the mapping.
                Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(aReader)), typeFamilienstandOhnePflichtangaben)
            Finally
                If (Not (aReader) Is Nothing) Then
                    aReader.Dispose()
                End If

            End Try
        End Function

        ''' <summary>
        ''' Reads straight from a caller-supplied stream, starting at its current position. This
        ''' method neither closes nor disposes s, so the caller keeps ownership of it.
        ''' </summary>
        Public Overloads Shared Function Deserialize(ByVal s As System.IO.Stream) As typeFamilienstandOhnePflichtangaben
            Return CType(Serializer.Deserialize(s), typeFamilienstandOhnePflichtangaben)
        End Function

        ''' <summary>
        ''' Non-throwing form of SaveToFile. It returns False and passes out the exception on any
        ''' failure, including an error while serializing or writing the file.
        ''' </summary>
        Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            Try
                ' Calls the Sub overload of the same name with the matching (fileName, encoding)
                ' signature.
                SaveToFile(fileName, encoding)
                Return True
            Catch e As System.Exception
                exception = e
                Return False
            End Try
        End Function

        ''' <summary>
        ''' UTF-8 shorthand for the reporting overload above.
        ''' </summary>
        Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
            Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
        End Function

        ''' <summary>
        ''' Throwing UTF-8 shorthand for SaveToFile(fileName, encoding).
        ''' </summary>
        Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
            SaveToFile(fileName, System.Text.Encoding.UTF8)
        End Sub

        ''' <summary>
        ''' Writes this instance to a file as XML and replaces any existing content of that file.
        ''' </summary>
        Public Overridable Overloads Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
            Dim sw As System.IO.StreamWriter = Nothing
            Try
                ' Serializing first means a serialization failure throws before the file is
                ' opened, so an existing file is left untouched in that case.
                Dim aText As String = Serialize(encoding)
                ' With the append flag set to False, an existing file is truncated and a missing
                ' file is created. The encoding passed here is the same one the XML declaration
                ' names.
                sw = New System.IO.StreamWriter(fileName, False, encoding)
                ' WriteLine adds a line terminator after the XML, so the file ends with a newline
                ' that Serialize itself did not produce.
                sw.WriteLine(aText)
                sw.Close()
            Finally
                If (Not (sw) Is Nothing) Then
                    sw.Dispose()
                End If
            End Try
        End Sub

        ''' <summary>
        ''' Non-throwing file load. It sets obj and returns True on success. Otherwise it leaves obj
        ''' Nothing, passes out the exception and returns False.
        ''' </summary>
        Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As typeFamilienstandOhnePflichtangaben, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            ' Reset before the attempt, so a failed load never leaves a previous object in obj.
            obj = Nothing
            Try
                obj = LoadFromFile(fileName, encoding)
                Return True
            Catch ex As System.Exception
                exception = ex
                Return False
            End Try
        End Function

        ''' <summary>
        ''' UTF-8 shorthand for the reporting load.
        ''' </summary>
        Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeFamilienstandOhnePflichtangaben, ByRef exception As System.Exception) As Boolean
            Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
        End Function

        ''' <summary>
        ''' Like the reporting load, but it discards the exception and reports only True or False.
        ''' </summary>
        Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeFamilienstandOhnePflichtangaben) As Boolean
            Dim exception As System.Exception = Nothing
            Return LoadFromFile(fileName, obj, exception)
        End Function

        ''' <summary>
        ''' Throwing UTF-8 shorthand for LoadFromFile(fileName, encoding).
        ''' </summary>
        Public Overloads Shared Function LoadFromFile(ByVal fileName As String) As typeFamilienstandOhnePflichtangaben
            Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
        End Function

        ''' <summary>
        ''' Reads the whole file as text with the given encoding and parses it through
        ''' Deserialize(String).
        ''' </summary>
        Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As typeFamilienstandOhnePflichtangaben
            Dim file As System.IO.FileStream = Nothing
            Dim sr As System.IO.StreamReader = Nothing
            Try
                ' FileMode.Open requires the file to exist, so a missing file throws here. The
                ' file is opened read-only.
                file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                sr = New System.IO.StreamReader(file, encoding)
                ' The file is read in full before parsing. Parsing works on the decoded string, so
                ' the encoding passed in decides how the bytes are read.
                Dim aText As String = sr.ReadToEnd()
                sr.Close()
                file.Close()
                ' The file is already closed when parsing starts, so a parse error does not keep
                ' the file open.
                Return Deserialize(aText)
            Finally
                ' Disposes the file and reader if an earlier step threw before they were closed.
                ' Disposing objects that are already closed is harmless.
                If (Not (file) Is Nothing) Then
                    file.Dispose()
                End If

                If (Not (sr) Is Nothing) Then
                    sr.Dispose()
                End If

            End Try
        End Function
    End Class

    ''' <summary>
    ''' Variant of the marital-status record that inherits every data member and constructor
    ''' behaviour from the base class. It adds only its own XML type name and its own set of
    ''' serialization helpers.
    ''' </summary>
    <Serializable(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.FamilienstandNurBegruendungOhnePflichtangaben", Namespace:="http://www.osci.de/xmeld30")> _
    Public Class typeFamilienstandNurBegruendungOhnePflichtangaben
        Inherits XMeld30.typeFamilienstandOhnePflichtangaben

        ''' <summary>
        ''' Separate cache from the base class's, because a Private Shared field is not shared with
        ''' derived types.
        ''' </summary>
        Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

        ''' <summary>
        ''' Lazily builds the serializer for the derived type. Its documents therefore use this
        ''' class as the root type instead of relying on the base serializer's XmlInclude path.
        ''' </summary>
        Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
            Get
                If (sSerializer Is Nothing) Then
                    Dim factory As System.Xml.Serialization.XmlSerializerFactory = New System.Xml.Serialization.XmlSerializerFactory()
                    sSerializer = factory.CreateSerializer(GetType(typeFamilienstandNurBegruendungOhnePflichtangaben))
                End If
                Return sSerializer
            End Get
        End Property

        ''' <summary>
        ''' Same steps as the base Serialize, but it uses this class's serializer. These members are
        ''' declared Overloads rather than Overrides, so they hide the base members with the same
        ''' signature. Calls through a reference typed as the base class run the base versions and
        ''' the base serializer.
        ''' </summary>
        Public Overridable Overloads Function Serialize(ByVal encoding As System.Text.Encoding) As String
            Dim aReader As System.IO.StreamReader = Nothing
            Dim aStream As System.IO.MemoryStream = Nothing
            Dim aXMLWriterSettings As System.Xml.XmlWriterSettings
            Dim aXMLWriter As System.Xml.XmlWriter
            Try
                aStream = New System.IO.MemoryStream
                aXMLWriterSettings = New System.Xml.XmlWriterSettings()
                aXMLWriterSettings.Encoding = encoding
                aXMLWriter = System.Xml.XmlWriter.Create(aStream, aXMLWriterSettings)
                Serializer.Serialize(aXMLWriter, Me)
                aStream.Seek(0, System.IO.SeekOrigin.Begin)
                aReader = New System.IO.StreamReader(aStream, encoding)
                Return aReader.ReadToEnd
            Finally
                If (Not (aReader) Is Nothing) Then
                    aReader.Dispose()
                End If

                If (Not (aStream) Is Nothing) Then
                    aStream.Dispose()
                End If

            End Try
        End Function

        ''' <summary>
        ''' UTF-8 shorthand that resolves to the Serialize(encoding) of this class.
        ''' </summary>
        Public Overridable Overloads Function Serialize() As String
            Return Serialize(System.Text.Encoding.UTF8)
        End Function

        ''' <summary>
        ''' Non-throwing parse into the derived type. It follows the same reset-then-try pattern as
        ''' the base version.
        ''' </summary>
        Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As typeFamilienstandNurBegruendungOhnePflichtangaben, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = typeFamilienstandNurBegruendungOhnePflichtangaben.Deserialize(input)
                Return True
            Catch ex As System.Exception
                exception = ex
                Return False
            End Try
        End Function

        Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As typeFamilienstandNurBegruendungOhnePflichtangaben) As Boolean
            Dim exception As System.Exception = Nothing
            Return Deserialize(input, obj, exception)
        End Function

        ''' <summary>
        ''' Parses with this class's serializer, so the XML is expected to have the derived type as
        ''' its root.
        ''' </summary>
        Public Overloads Shared Function Deserialize(ByVal input As String) As typeFamilienstandNurBegruendungOhnePflichtangaben
            Dim aReader As System.IO.StringReader = Nothing
            Try
                aReader = New System.IO.StringReader(input)
                Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(aReader)), typeFamilienstandNurBegruendungOhnePflichtangaben)
            Finally
                If (Not (aReader) Is Nothing) Then
                    aReader.Dispose()
                End If
            End Try
        End Function

        ''' <summary>
        ''' Stream form for the derived type. The caller keeps ownership of s and its current
        ''' position.
        ''' </summary>
        Public Overloads Shared Function Deserialize(ByVal s As System.IO.Stream) As typeFamilienstandNurBegruendungOhnePflichtangaben
            Return CType(Serializer.Deserialize(s), typeFamilienstandNurBegruendungOhnePflichtangaben)
        End Function

        ''' <summary>
        ''' Reporting save. When called on a reference of this class, the save and serialize calls
        ''' inside it resolve to this class's overloads.
        ''' </summary>
        Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            Try
                SaveToFile(fileName, encoding)
                Return True
            Catch e As System.Exception
                exception = e
                Return False
            End Try
        End Function

        Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
            Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
        End Function

        Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
            SaveToFile(fileName, System.Text.Encoding.UTF8)
        End Sub

        ''' <summary>
        ''' Serializes with this class's serializer before opening the file, then overwrites the
        ''' file and appends a trailing newline.
        ''' </summary>
        Public Overridable Overloads Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
            Dim sw As System.IO.StreamWriter = Nothing
            Try
                Dim aText As String = Serialize(encoding)
                sw = New System.IO.StreamWriter(fileName, False, encoding)
                sw.WriteLine(aText)
                sw.Close()
            Finally
                If (Not (sw) Is Nothing) Then
                    sw.Dispose()
                End If
            End Try
        End Sub

        ''' <summary>
        ''' Reporting load for the derived type, with obj and exception reset before the attempt.
        ''' </summary>
        Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As typeFamilienstandNurBegruendungOhnePflichtangaben, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = LoadFromFile(fileName, encoding)
                Return True
            Catch ex As System.Exception
                exception = ex
                Return False
            End Try
        End Function

        Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeFamilienstandNurBegruendungOhnePflichtangaben, ByRef exception As System.Exception) As Boolean
            Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
        End Function

        Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeFamilienstandNurBegruendungOhnePflichtangaben) As Boolean
            Dim exception As System.Exception = Nothing
            Return LoadFromFile(fileName, obj, exception)
        End Function

        Public Overloads Shared Function LoadFromFile(ByVal fileName As String) As typeFamilienstandNurBegruendungOhnePflichtangaben
            Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
        End Function

        ''' <summary>
        ''' Reads the file fully with the given encoding, closes it, then parses the text with this
        ''' class's Deserialize(String).
        ''' </summary>
        Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As typeFamilienstandNurBegruendungOhnePflichtangaben
            Dim file As System.IO.FileStream = Nothing
            Dim sr As System.IO.StreamReader = Nothing
            Try
                file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                sr = New System.IO.StreamReader(file, encoding)
                Dim aText As String = sr.ReadToEnd()
                sr.Close()
                file.Close()
                Return Deserialize(aText)
            Finally
                If (Not (file) Is Nothing) Then
                    file.Dispose()
                End If

                If (Not (sr) Is Nothing) Then
                    sr.Dispose()
                End If

            End Try
        End Function
    End Class


    ''' <summary>
    ''' Container that pairs a passport-refusal record with proof data. The constructor creates both
    ''' children, so a new instance serializes with both elements present.
    ''' </summary>
    <Serializable(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.Personensuche.Abrufdaten.Passversagung", Namespace:="http://www.osci.de/xmeld30")> _
    Public Class typePersonensucheAbrufdatenPassversagung
        ''' <summary>
        ''' Passport-refusal child element. Setting it to Nothing makes the serializer omit it.
        ''' </summary>
        Public Property passversagung() As typePassversagung
            Get
                Return Me.mpassversagung
            End Get
            Set(ByVal value As typePassversagung)
                Me.mpassversagung = value
            End Set
        End Property

        ''' <summary>
        ''' Proof-data child element, treated the same way as passversagung.
        ''' </summary>
        Public Property nachweisdaten() As typeNachweisdaten
            Get
                Return Me.mnachweisdaten
            End Get
            Set(ByVal value As typeNachweisdaten)
                Me.mnachweisdaten = value
            End Set
        End Property

        Private mpassversagung As typePassversagung
        Private mnachweisdaten As typeNachweisdaten
        ''' <summary>
        ''' Creates both children so callers can fill nested fields directly after New.
        ''' </summary>
        Sub New()
            Me.mnachweisdaten = New typeNachweisdaten
            Me.mpassversagung = New typePassversagung
        End Sub

        ''' <summary>
        ''' Cache of this class's own serializer, kept apart from the caches of the other classes.
        ''' </summary>
        Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

        Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
            Get
                If (sSerializer Is Nothing) Then
                    Dim factory As System.Xml.Serialization.XmlSerializerFactory = New System.Xml.Serialization.XmlSerializerFactory()
                    ' The serializer is built for this container type, and it also maps the child
                    ' types it contains.
                    sSerializer = factory.CreateSerializer(GetType(typePersonensucheAbrufdatenPassversagung))
                End If
                Return sSerializer
            End Get
        End Property

        ''' <summary>
        ''' Same in-memory write, rewind and read-back sequence as in the other classes. The
        ''' XmlWriter encodes with the given encoding, and the bytes are decoded back with that same
        ''' encoding.
        ''' </summary>
        Public Overridable Overloads Function Serialize(ByVal encoding As System.Text.Encoding) As String
            Dim aReader As System.IO.StreamReader = Nothing
            Dim aStream As System.IO.MemoryStream = Nothing
            Dim aXMLWriterSettings As System.Xml.XmlWriterSettings
            Dim aXMLWriter As System.Xml.XmlWriter
            Try
                aStream = New System.IO.MemoryStream
                aXMLWriterSettings = New System.Xml.XmlWriterSettings()
                aXMLWriterSettings.Encoding = encoding
                aXMLWriter = System.Xml.XmlWriter.Create(aStream, aXMLWriterSettings)
                Serializer.Serialize(aXMLWriter, Me)
                aStream.Seek(0, System.IO.SeekOrigin.Begin)
                aReader = New System.IO.StreamReader(aStream, encoding)
                Return aReader.ReadToEnd
            Finally
                If (Not (aReader) Is Nothing) Then
                    aReader.Dispose()
                End If

                If (Not (aStream) Is Nothing) Then
                    aStream.Dispose()
                End If

            End Try
        End Function

        Public Overridable Overloads Function Serialize() As String
            Return Serialize(System.Text.Encoding.UTF8)
        End Function

        ''' <summary>
        ''' Non-throwing parse. On any exception obj stays Nothing, the exception is passed out and
        ''' the result is False.
        ''' </summary>
        Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As typePersonensucheAbrufdatenPassversagung, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = typePersonensucheAbrufdatenPassversagung.Deserialize(input)
                Return True
            Catch ex As System.Exception
                exception = ex
                Return False
            End Try
        End Function

        Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As typePersonensucheAbrufdatenPassversagung) As Boolean
            Dim exception As System.Exception = Nothing
            Return Deserialize(input, obj, exception)
        End Function

        ''' <summary>
        ''' Parses a string into the container. A Nothing input throws at the StringReader
        ''' constructor, and the Finally block then skips disposal.
        ''' </summary>
        Public Overloads Shared Function Deserialize(ByVal input As String) As typePersonensucheAbrufdatenPassversagung
            Dim aReader As System.IO.StringReader = Nothing
            Try
                aReader = New System.IO.StringReader(input)
                Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(aReader)), typePersonensucheAbrufdatenPassversagung)
            Finally
                If (Not (aReader) Is Nothing) Then
                    aReader.Dispose()
                End If

            End Try
        End Function

        ''' <summary>
        ''' Stream form. It reads from the current position and leaves the stream to the caller.
        ''' </summary>
        Public Overloads Shared Function Deserialize(ByVal s As System.IO.Stream) As typePersonensucheAbrufdatenPassversagung
            Return CType(Serializer.Deserialize(s), typePersonensucheAbrufdatenPassversagung)
        End Function

        Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            Try
                SaveToFile(fileName, encoding)
                Return True
            Catch e As System.Exception
                exception = e
                Return False
            End Try
        End Function

        Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
            Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
        End Function

        Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
            SaveToFile(fileName, System.Text.Encoding.UTF8)
        End Sub

        ''' <summary>
        ''' Serializes first and only then opens the file, so a serialization error leaves an
        ''' existing file unchanged. The file is overwritten and ends with a newline.
        ''' </summary>
        Public Overridable Overloads Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
            Dim sw As System.IO.StreamWriter = Nothing
            Try
                Dim aText As String = Serialize(encoding)
                sw = New System.IO.StreamWriter(fileName, False, encoding)
                sw.WriteLine(aText)
                sw.Close()
            Finally
                If (Not (sw) Is Nothing) Then
                    sw.Dispose()
                End If
            End Try
        End Sub

        ''' <summary>
        ''' Reporting load with obj and exception cleared before the attempt.
        ''' </summary>
        Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As typePersonensucheAbrufdatenPassversagung, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = LoadFromFile(fileName, encoding)
                Return True
            Catch ex As System.Exception
                exception = ex
                Return False
            End Try
        End Function

        Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typePersonensucheAbrufdatenPassversagung, ByRef exception As System.Exception) As Boolean
            Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
        End Function

        Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typePersonensucheAbrufdatenPassversagung) As Boolean
            Dim exception As System.Exception = Nothing
            Return LoadFromFile(fileName, obj, exception)
        End Function

        Public Overloads Shared Function LoadFromFile(ByVal fileName As String) As typePersonensucheAbrufdatenPassversagung
            Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
        End Function

        ''' <summary>
        ''' Opens the existing file read-only, reads all text with the given encoding, closes it and
        ''' then parses the text.
        ''' </summary>
        Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As typePersonensucheAbrufdatenPassversagung
            Dim file As System.IO.FileStream = Nothing
            Dim sr As System.IO.StreamReader = Nothing
            Try
                file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                sr = New System.IO.StreamReader(file, encoding)
                Dim aText As String = sr.ReadToEnd()
                sr.Close()
                file.Close()
                Return Deserialize(aText)
            Finally
                If (Not (file) Is Nothing) Then
                    file.Dispose()
                End If

                If (Not (sr) Is Nothing) Then
                    sr.Dispose()
                End If

            End Try
        End Function
    End Class

    ''' <summary>
    ''' Passport-refusal record holding a single status code element.
    ''' </summary>
    <Serializable()> _
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")> _
    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    <System.ComponentModel.DesignerCategoryAttribute("code")> _
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.osci.de/xmeld30", TypeName:="type.Passversagung")> _
    Public Class typePassversagung

        ''' <summary>
        ''' Status code child. The constructor creates it, so it is present in the output unless a
        ''' caller sets it to Nothing.
        ''' </summary>
        Public Property status() As CodePassversagungStatus
            Get
                Return Me.mstatus
            End Get
            Set(ByVal value As CodePassversagungStatus)
                Me.mstatus = value
            End Set
        End Property

        Private mstatus As CodePassversagungStatus

        ''' <summary>
        ''' Creates the status object so a fresh instance already has one to fill in.
        ''' </summary>
        Public Sub New()
            ' Explicit call to the base constructor. The base here is Object, so the call adds no
            ' behaviour.
            MyBase.New()
            Me.mstatus = New CodePassversagungStatus()
        End Sub

        ''' <summary>
        ''' Per-class serializer cache, filled on first access to Serializer.
        ''' </summary>
        Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

        Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
            Get
                If (sSerializer Is Nothing) Then
                    Dim factory As System.Xml.Serialization.XmlSerializerFactory = New System.Xml.Serialization.XmlSerializerFactory()
                    sSerializer = factory.CreateSerializer(GetType(typePassversagung))
                End If
                Return sSerializer
            End Get
        End Property

        ''' <summary>
        ''' Serializes through a memory stream with the caller's encoding and returns the decoded
        ''' text. The position is reset to the start before reading back.
        ''' </summary>
        Public Overridable Overloads Function Serialize(ByVal encoding As System.Text.Encoding) As String
            Dim aReader As System.IO.StreamReader = Nothing
            Dim aStream As System.IO.MemoryStream = Nothing
            Dim aXMLWriterSettings As System.Xml.XmlWriterSettings
            Dim aXMLWriter As System.Xml.XmlWriter
            Try
                aStream = New System.IO.MemoryStream
                aXMLWriterSettings = New System.Xml.XmlWriterSettings()
                aXMLWriterSettings.Encoding = encoding
                aXMLWriter = System.Xml.XmlWriter.Create(aStream, aXMLWriterSettings)
                Serializer.Serialize(aXMLWriter, Me)
                aStream.Seek(0, System.IO.SeekOrigin.Begin)
                aReader = New System.IO.StreamReader(aStream, encoding)
                Return aReader.ReadToEnd
            Finally
                If (Not (aReader) Is Nothing) Then
                    aReader.Dispose()
                End If

                If (Not (aStream) Is Nothing) Then
                    aStream.Dispose()
                End If

            End Try
        End Function

        Public Overridable Overloads Function Serialize() As String
            Return Serialize(System.Text.Encoding.UTF8)
        End Function

        ''' <summary>
        ''' Non-throwing parse. It returns False with the exception on failure and leaves obj
        ''' Nothing.
        ''' </summary>
        Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As typePassversagung, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = typePassversagung.Deserialize(input)
                Return True
            Catch ex As System.Exception
                exception = ex
                Return False
            End Try
        End Function

        Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As typePassversagung) As Boolean
            Dim exception As System.Exception = Nothing
            Return Deserialize(input, obj, exception)
        End Function

        ''' <summary>
        ''' Parses a string into a typePassversagung. The declared encoding is ignored because the
        ''' input is already text.
        ''' </summary>
        Public Overloads Shared Function Deserialize(ByVal input As String) As typePassversagung
            Dim aReader As System.IO.StringReader = Nothing
            Try
                aReader = New System.IO.StringReader(input)
                Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(aReader)), typePassversagung)
            Finally
                If (Not (aReader) Is Nothing) Then
                    aReader.Dispose()
                End If

            End Try
        End Function

        Public Overloads Shared Function Deserialize(ByVal s As System.IO.Stream) As typePassversagung
            Return CType(Serializer.Deserialize(s), typePassversagung)
        End Function

        Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            Try
                SaveToFile(fileName, encoding)
                Return True
            Catch e As System.Exception
                exception = e
                Return False
            End Try
        End Function

        Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
            Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
        End Function

        Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
            SaveToFile(fileName, System.Text.Encoding.UTF8)
        End Sub

        ''' <summary>
        ''' Writes the serialized text to the file, replacing existing content. Serialization
        ''' happens before the file is opened.
        ''' </summary>
        Public Overridable Overloads Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
            Dim sw As System.IO.StreamWriter = Nothing
            Try
                Dim aText As String = Serialize(encoding)
                sw = New System.IO.StreamWriter(fileName, False, encoding)
                sw.WriteLine(aText)
                sw.Close()
            Finally
                If (Not (sw) Is Nothing) Then
                    sw.Dispose()
                End If
            End Try
        End Sub

        Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As typePassversagung, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = LoadFromFile(fileName, encoding)
                Return True
            Catch ex As System.Exception
                exception = ex
                Return False
            End Try
        End Function

        Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typePassversagung, ByRef exception As System.Exception) As Boolean
            Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
        End Function

        Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typePassversagung) As Boolean
            Dim exception As System.Exception = Nothing
            Return LoadFromFile(fileName, obj, exception)
        End Function

        Public Overloads Shared Function LoadFromFile(ByVal fileName As String) As typePassversagung
            Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
        End Function

        ''' <summary>
        ''' Loads by reading the whole existing file with the given encoding, closing it, and
        ''' parsing the text. A missing file throws at the FileStream constructor.
        ''' </summary>
        Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As typePassversagung
            Dim file As System.IO.FileStream = Nothing
            Dim sr As System.IO.StreamReader = Nothing
            Try
                file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                sr = New System.IO.StreamReader(file, encoding)
                Dim aText As String = sr.ReadToEnd()
                sr.Close()
                file.Close()
                Return Deserialize(aText)
            Finally
                If (Not (file) Is Nothing) Then
                    file.Dispose()
                End If

                If (Not (sr) Is Nothing) Then
                    sr.Dispose()
                End If

            End Try
        End Function
    End Class

End Namespace
