Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO

Namespace SEPA.Lastschrift

    ''' <summary>
    ''' Top of the chain: Nm and Id become child elements, and the Boolean overloads of Deserialize,
    ''' SaveToFile and LoadFromFile report failure through their return value and an out exception
    ''' instead of throwing.
    ''' </summary>
    <Serializable(), _
        System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.7.3190.0"), _
        System.Diagnostics.DebuggerStepThrough(), _
        XmlType(Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.008.001.02"), _
        System.ComponentModel.DesignerCategory("code")> _
    Public Class PartyIdentificationSEPA4

        ''' <summary>
        ''' Backing field for Nm; it stays Nothing until Nm is assigned, and ShouldSerializeNm reads
        ''' it through the property.
        ''' </summary>
        Private mnm As String
        ''' <summary>
        ''' Backing field for Id; ShouldSerializeId tests this field rather than the property, so it
        ''' tells whether a child was ever created or assigned.
        ''' </summary>
        Private mid As PartySEPA2
        Public Property Nm As String
            Get
                Return Me.mnm
            End Get
            Set(ByVal value As String)
                Me.mnm = value
            End Set
        End Property
        Public Property Id As PartySEPA2
            Get
                ' Id never returns Nothing: the first read stores a new empty PartySEPA2, so
                ' callers can set Id.PrvtId.Othr.Id without building each level, but from then on
                ' ShouldSerializeId is True and an Id element is written even if nothing below it
                ' was filled in.
                If (Me.mid Is Nothing) Then Me.mid = New PartySEPA2()
                Return Me.mid
            End Get
            Set(ByVal value As PartySEPA2)
                ' Assigning Nothing clears the child and suppresses the Id element; the next read
                ' of Id creates a fresh empty one again.
                Me.mid = value
            End Set
        End Property
        ''' <summary>
        ''' One serializer for this class, shared by every instance and by the shared Deserialize
        ''' and LoadFromFile methods.
        ''' </summary>
        Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
        Private Shared ReadOnly Property Serializer As System.Xml.Serialization.XmlSerializer
            Get
                ' Built only on the first access, because constructing an XmlSerializer is costly;
                ' every later access returns the stored instance.
                If (PartyIdentificationSEPA4.sSerializer Is Nothing) Then PartyIdentificationSEPA4.sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(PartyIdentificationSEPA4))
                Return PartyIdentificationSEPA4.sSerializer
            End Get
        End Property
        ''' <summary>
        ''' XmlSerializer calls ShouldSerializeId before writing Id; it returns False only while mid
        ''' is Nothing, that is before Id was read or assigned.
        ''' </summary>
        Public Overridable Function ShouldSerializeId() As Boolean
            Return Not System.Object.Equals(Me.mid, Nothing)
        End Function
        ''' <summary>
        ''' Omits Nm both when it is Nothing and when it is the empty string, so Nm = "" produces no
        ''' Nm element rather than an empty one.
        ''' </summary>
        Public Overridable Function ShouldSerializeNm() As Boolean
            Return Not String.IsNullOrEmpty(Me.Nm)
        End Function
        ''' <summary>
        ''' Writes the object through an XmlWriter into a memory stream and returns the bytes as
        ''' text; the default XmlWriterSettings keep the XML declaration and apply no indentation.
        ''' </summary>
        Public Overridable Function Serialize() As String
            Dim outStream As System.IO.MemoryStream = Nothing
            Dim outStreamReader As System.IO.StreamReader = Nothing
            Try
                outStream = New System.IO.MemoryStream()
                Dim Settings As New System.Xml.XmlWriterSettings()
                Dim writer As XmlWriter = XmlWriter.Create(outStream, Settings)
                PartyIdentificationSEPA4.Serializer.Serialize(writer, Me)
                ' Writing leaves the stream position after the last byte; without rewinding to 0,
                ' ReadToEnd would return an empty string.
                outStream.Seek(0, IO.SeekOrigin.Begin)
                outStreamReader = New IO.StreamReader(outStream)
                Return outStreamReader.ReadToEnd
            Finally
                ' Disposing in Finally releases the reader and the stream whether serialization
                ' returns or throws; the result string has already been read out by then.
                If Not (outStreamReader Is Nothing) Then
                    CType(outStreamReader, System.IDisposable).Dispose()
                End If
                If Not (outStream Is Nothing) Then
                    CType(outStream, System.IDisposable).Dispose()
                End If
            End Try
        End Function
        ''' <summary>
        ''' Non-throwing wrapper around Deserialize(String): obj and exception are reset first, so a
        ''' failure returns False with obj Nothing and exception holding what was thrown, while
        ''' success returns True with exception Nothing.
        ''' </summary>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As PartyIdentificationSEPA4, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = PartyIdentificationSEPA4.Deserialize(input)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function
        ''' <summary>
        ''' Same as the three-argument overload but discards the exception, so only the Boolean
        ''' shows whether parsing worked.
        ''' </summary>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As PartyIdentificationSEPA4) As Boolean
            Dim exception As System.Exception = Nothing
            Return PartyIdentificationSEPA4.Deserialize(input, obj, exception)
        End Function
        ''' <summary>
        ''' Throwing variant that the other string overloads and LoadFromFile rely on; a Nothing
        ''' input makes StringReader throw ArgumentNullException, and malformed XML or a different
        ''' root element surfaces as InvalidOperationException from the serializer.
        ''' </summary>
        Public Shared Function Deserialize(ByVal input As String) As PartyIdentificationSEPA4
            Dim StringReader As System.IO.StringReader = Nothing
            Try
                StringReader = New StringReader(input)
                ' The cast holds for any successful parse, because the serializer was created for
                ' exactly this type.
                Return CType(PartyIdentificationSEPA4.Serializer.Deserialize(XmlReader.Create(StringReader)), PartyIdentificationSEPA4)
            Finally
                If Not (StringReader Is Nothing) Then
                    CType(StringReader, System.IDisposable).Dispose()
                End If
            End Try
        End Function
        ''' <summary>
        ''' Reads from the stream's current position and leaves the stream open; the caller owns it
        ''' and must dispose it.
        ''' </summary>
        Public Shared Function Deserialize(ByVal s As System.IO.Stream) As PartyIdentificationSEPA4
            Return CType(PartyIdentificationSEPA4.Serializer.Deserialize(s), PartyIdentificationSEPA4)
        End Function
        ''' <summary>
        ''' Returns False with the caught exception instead of throwing, for instance when the
        ''' directory does not exist or the file is locked.
        ''' </summary>
        Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            Try
                Me.SaveToFile(fileName)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function
        ''' <summary>
        ''' Serialize runs before the file is created, so when serialization throws an existing file
        ''' at fileName stays untouched; otherwise CreateText creates the file or overwrites it.
        ''' </summary>
        Public Overridable Sub SaveToFile(ByVal fileName As String)
            Dim streamWriter As System.IO.StreamWriter = Nothing
            Try
                Dim xmlString As String = Me.Serialize
                Dim xmlFile As FileInfo = New FileInfo(fileName)
                streamWriter = xmlFile.CreateText
                ' WriteLine appends a line break after the root element; XML allows trailing
                ' whitespace, so LoadFromFile reads the file back without trouble.
                streamWriter.WriteLine(xmlString)
                streamWriter.Close()
            Finally
                ' Dispose after the explicit Close has no further effect; it matters when
                ' WriteLine throws before Close is reached.
                If Not (streamWriter Is Nothing) Then
                    CType(streamWriter, System.IDisposable).Dispose()
                End If
            End Try
        End Sub
        ''' <summary>
        ''' Mirrors the Deserialize wrapper: when opening, reading or parsing fails, obj is Nothing,
        ''' the exception is handed back and the result is False.
        ''' </summary>
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As PartyIdentificationSEPA4, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = PartyIdentificationSEPA4.LoadFromFile(fileName)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As PartyIdentificationSEPA4) As Boolean
            Dim exception As System.Exception = Nothing
            Return PartyIdentificationSEPA4.LoadFromFile(fileName, obj, exception)
        End Function
        ''' <summary>
        ''' FileMode.Open never creates a file, so a missing fileName throws FileNotFoundException
        ''' here, which only the Boolean overloads catch.
        ''' </summary>
        Public Shared Function LoadFromFile(ByVal fileName As String) As PartyIdentificationSEPA4
            Dim file As System.IO.FileStream = Nothing
            Dim sr As System.IO.StreamReader = Nothing
            Try
                file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                sr = New StreamReader(file)
                ' The whole text is read and both readers closed before parsing, so the file
                ' handle is not held while the XML is deserialized.
                Dim xmlString As String = sr.ReadToEnd
                sr.Close()
                file.Close()
                Return PartyIdentificationSEPA4.Deserialize(xmlString)
            Finally
                If Not (file Is Nothing) Then
                    CType(file, System.IDisposable).Dispose()
                End If
                If Not (sr Is Nothing) Then
                    CType(sr, System.IDisposable).Dispose()
                End If
            End Try
        End Function
    End Class

    ''' <summary>
    ''' Middle level whose only member is the private-person identification; its serialization
    ''' members behave as those of PartyIdentificationSEPA4.
    ''' </summary>
    <Serializable(), _
        System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.7.3190.0"), _
        System.Diagnostics.DebuggerStepThrough(), _
        XmlType(Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.008.001.02"), _
        System.ComponentModel.DesignerCategory("code")> _
    Public Class PartySEPA2
        ''' <summary>
        ''' Stays Nothing until PrvtId is read or assigned, which is what ShouldSerializePrvtId
        ''' checks.
        ''' </summary>
        Private mprvtId As PersonIdentificationSEPA2
        Public Property PrvtId As PersonIdentificationSEPA2
            Get
                ' Lazy creation as with Id above: any read, even one only to inspect the value,
                ' makes ShouldSerializePrvtId return True from then on.
                If (Me.mprvtId Is Nothing) Then Me.mprvtId = New PersonIdentificationSEPA2()
                Return Me.mprvtId
            End Get
            Set(ByVal value As PersonIdentificationSEPA2)
                Me.mprvtId = value
            End Set
        End Property
        Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
        Private Shared ReadOnly Property Serializer As System.Xml.Serialization.XmlSerializer
            Get
                If (PartySEPA2.sSerializer Is Nothing) Then PartySEPA2.sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(PartySEPA2))
                Return PartySEPA2.sSerializer
            End Get
        End Property
        ''' <summary>
        ''' Tests the backing field, so a PartySEPA2 whose PrvtId was never touched is written as an
        ''' empty element with no PrvtId child.
        ''' </summary>
        Public Overridable Function ShouldSerializePrvtId() As Boolean
            Return Not System.Object.Equals(Me.mprvtId, Nothing)
        End Function
        Public Overridable Function Serialize() As String
            Dim outStream As System.IO.MemoryStream = Nothing
            Dim outStreamReader As System.IO.StreamReader = Nothing
            Try
                outStream = New System.IO.MemoryStream()
                Dim Settings As New System.Xml.XmlWriterSettings()
                Dim writer As XmlWriter = XmlWriter.Create(outStream, Settings)
                PartySEPA2.Serializer.Serialize(writer, Me)
                ' The rewind is needed here as well, since the serializer leaves the position
                ' after the last written byte.
                outStream.Seek(0, IO.SeekOrigin.Begin)
                outStreamReader = New IO.StreamReader(outStream)
                Return outStreamReader.ReadToEnd
            Finally
                If Not (outStreamReader Is Nothing) Then
                    CType(outStreamReader, System.IDisposable).Dispose()
                End If
                If Not (outStream Is Nothing) Then
                    CType(outStream, System.IDisposable).Dispose()
                End If
            End Try
        End Function
        ''' <summary>
        ''' obj is set to Nothing up front, so a value the caller passed in is dropped even when
        ''' parsing fails.
        ''' </summary>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As PartySEPA2, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = PartySEPA2.Deserialize(input)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As PartySEPA2) As Boolean
            Dim exception As System.Exception = Nothing
            Return PartySEPA2.Deserialize(input, obj, exception)
        End Function
        ''' <summary>
        ''' The document's root element must match what this class's serializer expects; XML
        ''' produced by another class's Serialize fails here.
        ''' </summary>
        Public Shared Function Deserialize(ByVal input As String) As PartySEPA2
            Dim StringReader As System.IO.StringReader = Nothing
            Try
                StringReader = New StringReader(input)
                Return CType(PartySEPA2.Serializer.Deserialize(XmlReader.Create(StringReader)), PartySEPA2)
            Finally
                If Not (StringReader Is Nothing) Then
                    CType(StringReader, System.IDisposable).Dispose()
                End If
            End Try
        End Function
        ''' <summary>
        ''' The stream is not rewound first; a caller that has just written into it must seek back
        ''' to the start itself.
        ''' </summary>
        Public Shared Function Deserialize(ByVal s As System.IO.Stream) As PartySEPA2
            Return CType(PartySEPA2.Serializer.Deserialize(s), PartySEPA2)
        End Function
        Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            Try
                Me.SaveToFile(fileName)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function
        ''' <summary>
        ''' The XML is built in memory first, so an existing file is truncated only once
        ''' serialization has succeeded.
        ''' </summary>
        Public Overridable Sub SaveToFile(ByVal fileName As String)
            Dim streamWriter As System.IO.StreamWriter = Nothing
            Try
                Dim xmlString As String = Me.Serialize
                Dim xmlFile As FileInfo = New FileInfo(fileName)
                streamWriter = xmlFile.CreateText
                streamWriter.WriteLine(xmlString)
                streamWriter.Close()
            Finally
                If Not (streamWriter Is Nothing) Then
                    CType(streamWriter, System.IDisposable).Dispose()
                End If
            End Try
        End Sub
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As PartySEPA2, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = PartySEPA2.LoadFromFile(fileName)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As PartySEPA2) As Boolean
            Dim exception As System.Exception = Nothing
            Return PartySEPA2.LoadFromFile(fileName, obj, exception)
        End Function
        ''' <summary>
        ''' Any failure to open, read or parse propagates to the caller; the Finally block still
        ''' releases the file.
        ''' </summary>
        Public Shared Function LoadFromFile(ByVal fileName As String) As PartySEPA2
            Dim file As System.IO.FileStream = Nothing
            Dim sr As System.IO.StreamReader = Nothing
            Try
                file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                sr = New StreamReader(file)
                Dim xmlString As String = sr.ReadToEnd
                sr.Close()
                file.Close()
                Return PartySEPA2.Deserialize(xmlString)
            Finally
                If Not (file Is Nothing) Then
                    CType(file, System.IDisposable).Dispose()
                End If
                If Not (sr Is Nothing) Then
                    CType(sr, System.IDisposable).Dispose()
                End If
            End Try
        End Function
    End Class

    ''' <summary>
    ''' Holds the Othr identification; reading Othr creates an empty
    ''' RestrictedPersonIdentificationSEPA in the same way the outer levels create their children.
    ''' </summary>
    <Serializable(), _
        System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.7.3190.0"), _
        System.Diagnostics.DebuggerStepThrough(), _
        XmlType(Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.008.001.02"), _
        System.ComponentModel.DesignerCategory("code")> _
    Public Class PersonIdentificationSEPA2
        Private mothr As RestrictedPersonIdentificationSEPA
        Public Property Othr As RestrictedPersonIdentificationSEPA
            Get
                ' After this first read ShouldSerializeOthr returns True, so an Othr element is
                ' written even if its Id and SchmeNm were never set.
                If (Me.mothr Is Nothing) Then Me.mothr = New RestrictedPersonIdentificationSEPA()
                Return Me.mothr
            End Get
            Set(ByVal value As RestrictedPersonIdentificationSEPA)
                Me.mothr = value
            End Set
        End Property
        Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
        Private Shared ReadOnly Property Serializer As System.Xml.Serialization.XmlSerializer
            Get
                If (PersonIdentificationSEPA2.sSerializer Is Nothing) Then PersonIdentificationSEPA2.sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(PersonIdentificationSEPA2))
                Return PersonIdentificationSEPA2.sSerializer
            End Get
        End Property
        ''' <summary>
        ''' False only while mothr is Nothing; assigning Nothing to Othr brings that state back.
        ''' </summary>
        Public Overridable Function ShouldSerializeOthr() As Boolean
            Return Not System.Object.Equals(Me.mothr, Nothing)
        End Function
        Public Overridable Function Serialize() As String
            Dim outStream As System.IO.MemoryStream = Nothing
            Dim outStreamReader As System.IO.StreamReader = Nothing
            Try
                outStream = New System.IO.MemoryStream()
                Dim Settings As New System.Xml.XmlWriterSettings()
                Dim writer As XmlWriter = XmlWriter.Create(outStream, Settings)
                PersonIdentificationSEPA2.Serializer.Serialize(writer, Me)
                ' Rewinds before reading so the returned text starts at the XML declaration.
                outStream.Seek(0, IO.SeekOrigin.Begin)
                outStreamReader = New IO.StreamReader(outStream)
                Return outStreamReader.ReadToEnd
            Finally
                If Not (outStreamReader Is Nothing) Then
                    CType(outStreamReader, System.IDisposable).Dispose()
                End If
                If Not (outStream Is Nothing) Then
                    CType(outStream, System.IDisposable).Dispose()
                End If
            End Try
        End Function
        ''' <summary>
        ''' Catches every exception type, so callers see False rather than an error, whatever went
        ''' wrong.
        ''' </summary>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As PersonIdentificationSEPA2, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = PersonIdentificationSEPA2.Deserialize(input)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As PersonIdentificationSEPA2) As Boolean
            Dim exception As System.Exception = Nothing
            Return PersonIdentificationSEPA2.Deserialize(input, obj, exception)
        End Function
        ''' <summary>
        ''' Parses only complete documents of this type; a fragment without a matching root element
        ''' throws InvalidOperationException.
        ''' </summary>
        Public Shared Function Deserialize(ByVal input As String) As PersonIdentificationSEPA2
            Dim StringReader As System.IO.StringReader = Nothing
            Try
                StringReader = New StringReader(input)
                Return CType(PersonIdentificationSEPA2.Serializer.Deserialize(XmlReader.Create(StringReader)), PersonIdentificationSEPA2)
            Finally
                If Not (StringReader Is Nothing) Then
                    CType(StringReader, System.IDisposable).Dispose()
                End If
            End Try
        End Function
        Public Shared Function Deserialize(ByVal s As System.IO.Stream) As PersonIdentificationSEPA2
            Return CType(PersonIdentificationSEPA2.Serializer.Deserialize(s), PersonIdentificationSEPA2)
        End Function
        Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            Try
                Me.SaveToFile(fileName)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function
        ''' <summary>
        ''' CreateText replaces any existing content of fileName with this object's XML followed by
        ''' a line break.
        ''' </summary>
        Public Overridable Sub SaveToFile(ByVal fileName As String)
            Dim streamWriter As System.IO.StreamWriter = Nothing
            Try
                Dim xmlString As String = Me.Serialize
                Dim xmlFile As FileInfo = New FileInfo(fileName)
                streamWriter = xmlFile.CreateText
                streamWriter.WriteLine(xmlString)
                streamWriter.Close()
            Finally
                If Not (streamWriter Is Nothing) Then
                    CType(streamWriter, System.IDisposable).Dispose()
                End If
            End Try
        End Sub
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As PersonIdentificationSEPA2, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = PersonIdentificationSEPA2.LoadFromFile(fileName)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As PersonIdentificationSEPA2) As Boolean
            Dim exception As System.Exception = Nothing
            Return PersonIdentificationSEPA2.LoadFromFile(fileName, obj, exception)
        End Function
        ''' <summary>
        ''' Reading text first and then calling Deserialize(String) means the file must hold one
        ''' complete XML document of this type.
        ''' </summary>
        Public Shared Function LoadFromFile(ByVal fileName As String) As PersonIdentificationSEPA2
            Dim file As System.IO.FileStream = Nothing
            Dim sr As System.IO.StreamReader = Nothing
            Try
                file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                sr = New StreamReader(file)
                Dim xmlString As String = sr.ReadToEnd
                sr.Close()
                file.Close()
                Return PersonIdentificationSEPA2.Deserialize(xmlString)
            Finally
                If Not (file Is Nothing) Then
                    CType(file, System.IDisposable).Dispose()
                End If
                If Not (sr Is Nothing) Then
                    CType(sr, System.IDisposable).Dispose()
                End If
            End Try
        End Function
    End Class

    ''' <summary>
    ''' Leaf of the chain, carrying the identifier string Id together with its scheme name SchmeNm.
    ''' </summary>
    <Serializable(), _
        System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.7.3190.0"), _
        System.Diagnostics.DebuggerStepThrough(), _
        XmlType(Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.008.001.02"), _
        System.ComponentModel.DesignerCategory("code")> _
    Public Class RestrictedPersonIdentificationSEPA
        ''' <summary>
        ''' Plain string backing field with no lazy creation; it stays Nothing until Id is assigned.
        ''' </summary>
        Private mid As String
        Private mschmeNm As RestrictedPersonIdentificationSchemeNameSEPA
        Public Property Id As String
            Get
                Return Me.mid
            End Get
            Set(ByVal value As String)
                Me.mid = value
            End Set
        End Property
        Public Property SchmeNm As RestrictedPersonIdentificationSchemeNameSEPA
            Get
                ' Reading SchmeNm stores a new empty RestrictedPersonIdentificationSchemeNameSEPA,
                ' so after the first read ShouldSerializeSchmeNm returns True and a SchmeNm
                ' element is written.
                If (Me.mschmeNm Is Nothing) Then Me.mschmeNm = New RestrictedPersonIdentificationSchemeNameSEPA()
                Return Me.mschmeNm
            End Get
            Set(ByVal value As RestrictedPersonIdentificationSchemeNameSEPA)
                Me.mschmeNm = value
            End Set
        End Property
        Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
        Private Shared ReadOnly Property Serializer As System.Xml.Serialization.XmlSerializer
            Get
                If (RestrictedPersonIdentificationSEPA.sSerializer Is Nothing) Then RestrictedPersonIdentificationSEPA.sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(RestrictedPersonIdentificationSEPA))
                Return RestrictedPersonIdentificationSEPA.sSerializer
            End Get
        End Property
        ''' <summary>
        ''' Tests the backing field, so SchmeNm is left out only if it was never read or assigned.
        ''' </summary>
        Public Overridable Function ShouldSerializeSchmeNm() As Boolean
            Return Not System.Object.Equals(Me.mschmeNm, Nothing)
        End Function
        ''' <summary>
        ''' Leaves Id out when it is Nothing or empty; with Id = "" only SchmeNm, if present,
        ''' appears inside the element.
        ''' </summary>
        Public Overridable Function ShouldSerializeId() As Boolean
            Return Not String.IsNullOrEmpty(Me.Id)
        End Function
        Public Overridable Function Serialize() As String
            Dim outStream As System.IO.MemoryStream = Nothing
            Dim outStreamReader As System.IO.StreamReader = Nothing
            Try
                outStream = New System.IO.MemoryStream()
                Dim Settings As New System.Xml.XmlWriterSettings()
                Dim writer As XmlWriter = XmlWriter.Create(outStream, Settings)
                ' Uses this class's own shared serializer, so the root element is the one for
                ' RestrictedPersonIdentificationSEPA and not for an enclosing type.
                RestrictedPersonIdentificationSEPA.Serializer.Serialize(writer, Me)
                outStream.Seek(0, IO.SeekOrigin.Begin)
                outStreamReader = New IO.StreamReader(outStream)
                Return outStreamReader.ReadToEnd
            Finally
                If Not (outStreamReader Is Nothing) Then
                    CType(outStreamReader, System.IDisposable).Dispose()
                End If
                If Not (outStream Is Nothing) Then
                    CType(outStream, System.IDisposable).Dispose()
                End If
            End Try
        End Function
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As RestrictedPersonIdentificationSEPA, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = RestrictedPersonIdentificationSEPA.Deserialize(input)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As RestrictedPersonIdentificationSEPA) As Boolean
            Dim exception As System.Exception = Nothing
            Return RestrictedPersonIdentificationSEPA.Deserialize(input, obj, exception)
        End Function
        ''' <summary>
        ''' XML from Serialize above round-trips through this method; a Nothing input throws
        ''' ArgumentNullException from StringReader.
        ''' </summary>
        Public Shared Function Deserialize(ByVal input As String) As RestrictedPersonIdentificationSEPA
            Dim StringReader As System.IO.StringReader = Nothing
            Try
                StringReader = New StringReader(input)
                Return CType(RestrictedPersonIdentificationSEPA.Serializer.Deserialize(XmlReader.Create(StringReader)), RestrictedPersonIdentificationSEPA)
            Finally
                If Not (StringReader Is Nothing) Then
                    CType(StringReader, System.IDisposable).Dispose()
                End If
            End Try
        End Function
        Public Shared Function Deserialize(ByVal s As System.IO.Stream) As RestrictedPersonIdentificationSEPA
            Return CType(RestrictedPersonIdentificationSEPA.Serializer.Deserialize(s), RestrictedPersonIdentificationSEPA)
        End Function
        Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            Try
                Me.SaveToFile(fileName)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function
        ''' <summary>
        ''' CreateText runs after Serialize, so a failure during serialization leaves any existing
        ''' file unchanged.
        ''' </summary>
        Public Overridable Sub SaveToFile(ByVal fileName As String)
            Dim streamWriter As System.IO.StreamWriter = Nothing
            Try
                Dim xmlString As String = Me.Serialize
                Dim xmlFile As FileInfo = New FileInfo(fileName)
                streamWriter = xmlFile.CreateText
                streamWriter.WriteLine(xmlString)
                streamWriter.Close()
            Finally
                If Not (streamWriter Is Nothing) Then
                    CType(streamWriter, System.IDisposable).Dispose()
                End If
            End Try
        End Sub
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As RestrictedPersonIdentificationSEPA, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = RestrictedPersonIdentificationSEPA.LoadFromFile(fileName)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As RestrictedPersonIdentificationSEPA) As Boolean
            Dim exception As System.Exception = Nothing
            Return RestrictedPersonIdentificationSEPA.LoadFromFile(fileName, obj, exception)
        End Function
        ''' <summary>
        ''' Opens read-only, so a file another process holds open for writing may still be read,
        ''' while a missing file throws FileNotFoundException.
        ''' </summary>
        Public Shared Function LoadFromFile(ByVal fileName As String) As RestrictedPersonIdentificationSEPA
            Dim file As System.IO.FileStream = Nothing
            Dim sr As System.IO.StreamReader = Nothing
            Try
                file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                sr = New StreamReader(file)
                Dim xmlString As String = sr.ReadToEnd
                sr.Close()
                file.Close()
                Return RestrictedPersonIdentificationSEPA.Deserialize(xmlString)
            Finally
                If Not (file Is Nothing) Then
                    CType(file, System.IDisposable).Dispose()
                End If
                If Not (sr Is Nothing) Then
                    CType(sr, System.IDisposable).Dispose()
                End If
            End Try
        End Function
    End Class

End Namespace
