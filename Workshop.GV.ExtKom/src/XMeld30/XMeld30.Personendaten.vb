' Defines three XML-serializable record classes: a person record from a search result, that
' person's set of names, and one entry of earlier first names with its proof data. The person
' record holds an instance of the name class, and the name class holds a list of the
' earlier-first-names entries, so writing the outer record also writes those objects as child
' elements. Every class carries the same helpers. Instance methods turn the object into an XML
' string or file, and shared methods rebuild an object from a string, stream or file. Every one of
' these helpers goes through a serializer that the class creates once and keeps in a shared field.
Imports System.ComponentModel
Imports System.Text
Imports System.Xml.Serialization

Namespace XMeld30


    ''' <summary>
    ''' Person data block of a search result. The XmlType attribute gives the schema type name and
    ''' XML namespace that this class is written and read under, so those strings, not the class
    ''' name, are what incoming XML must match.
    ''' </summary>
    <System.SerializableAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.Personensuche.Abrufdaten.Personendaten", [Namespace]:="http://www.osci.de/xmeld30")>
    Public Class typePersonensucheAbrufdatenPersonendaten

        ''' <summary>
        ''' Each field backs one public property. The constructor fills every object-valued field,
        ''' so none is Nothing unless a caller assigns Nothing.
        ''' </summary>
        Private mname As typeNameNatuerlichePersonMitNachweis

        Private mgeburtsangaben As typeGeburtMitNachweis

        ''' <summary>
        ''' This flag and the three other Boolean fields have no Specified companion, so the
        ''' serializer writes them on every call, even when no caller has set them.
        ''' </summary>
        Private mgeburtseintragOhneGeburtsurkunde As Boolean

        ''' <summary>
        ''' List fields map to repeated elements with no enclosing list element. An empty list
        ''' writes nothing.
        ''' </summary>
        Private mwohnung As List(Of typePersonensucheAbrufdatenWohnung)

        Private msterbedaten As typeTodMitNachweis

        Private mverstorben As Boolean

        Private mgeschlecht As CodeGeschlecht

        Private mstaatsangehoerigkeit As List(Of CodeStaatsangehoerigkeit)

        Private mstaatsangehoerigkeitglaubhaftmachung As List(Of typeStaatsangehoerigkeitGlaubhaftmachung)

        Private mausweisdokument As List(Of typeDatenabrufAbrufdatenAusweisdokument)

        Private mwaffenrechtlicheErlaubnis As List(Of typePersonensucheAbrufdatenWaffenrechtlicheErlaubnis)

        Private mwaffenbesitzverbot As List(Of typeWaffenbesitzverbotMitNachweis)

        Private msprengstoffrechtlicheErlaubnis As List(Of typePersonensucheAbrufdatenSprengstoffrechtlicheErlaubnis)

        Private mauslandsanschrift As typeAuslandsanschriftDruckbild

        Private mfamilienstand As typeFamilienstandMitNachweisOhnePflichtangaben

        Private mpassversagung As List(Of typePersonensucheAbrufdatenPassversagung)

        ''' <summary>
        ''' No code here assigns the four arrival dates, so they start at DateTime.MinValue. Having
        ''' no Specified companion, they are still written on every serialization.
        ''' </summary>
        Private mzuzugBund As System.DateTime

        Private mzuzugLand As System.DateTime

        Private mzuzugKreis As System.DateTime

        Private mzuzugGemeinde As System.DateTime

        Private mverzogen As Boolean

        Private mverringerterDatenumfang As Boolean

        ''' <summary>
        ''' The serializer also calls this constructor when reading. As a result, an element missing
        ''' from the input leaves the empty default object or list in place instead of Nothing. For
        ''' example, XML without a sterbedaten element still yields a non-Nothing sterbedaten, so a
        ''' Nothing check cannot tell whether the element was present.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.mpassversagung = New List(Of typePersonensucheAbrufdatenPassversagung)
            Me.mfamilienstand = New typeFamilienstandMitNachweisOhnePflichtangaben
            Me.mauslandsanschrift = New typeAuslandsanschriftDruckbild
            Me.msprengstoffrechtlicheErlaubnis = New List(Of typePersonensucheAbrufdatenSprengstoffrechtlicheErlaubnis)
            Me.mwaffenbesitzverbot = New List(Of typeWaffenbesitzverbotMitNachweis)
            Me.mwaffenrechtlicheErlaubnis = New List(Of typePersonensucheAbrufdatenWaffenrechtlicheErlaubnis)
            Me.mausweisdokument = New List(Of typeDatenabrufAbrufdatenAusweisdokument)
            Me.mstaatsangehoerigkeitglaubhaftmachung = New List(Of typeStaatsangehoerigkeitGlaubhaftmachung)
            Me.mstaatsangehoerigkeit = New List(Of CodeStaatsangehoerigkeit)
            Me.mgeschlecht = New CodeGeschlecht
            Me.msterbedaten = New typeTodMitNachweis
            Me.mwohnung = New List(Of typePersonensucheAbrufdatenWohnung)
            Me.mgeburtsangaben = New typeGeburtMitNachweis
            Me.mname = New typeNameNatuerlichePersonMitNachweis
            ' A new record has all four flags set to True. If a caller writes it without touching
            ' them, all four appear as true in the XML.
            Me.mgeburtseintragOhneGeburtsurkunde = True
            Me.mverstorben = True
            Me.mverzogen = True
            Me.mverringerterDatenumfang = True
        End Sub

        ''' <summary>
        ''' With no XmlElement attribute, the element takes the property name. Assigning Nothing
        ''' drops the element from the output, because a null object-valued property is skipped when
        ''' writing.
        ''' </summary>
        Public Property name As typeNameNatuerlichePersonMitNachweis
            Get
                Return Me.mname
            End Get
            Set
                Me.mname = value
            End Set
        End Property

        Public Property geburtsangaben As typeGeburtMitNachweis
            Get
                Return Me.mgeburtsangaben
            End Get
            Set
                Me.mgeburtsangaben = value
            End Set
        End Property

        Public Property geburtseintragOhneGeburtsurkunde As Boolean
            Get
                Return Me.mgeburtseintragOhneGeburtsurkunde
            End Get
            Set
                Me.mgeburtseintragOhneGeburtsurkunde = value
            End Set
        End Property

        ''' <summary>
        ''' Each item becomes its own wohnung element directly under this record. When reading, the
        ''' serializer gets this list through the getter and appends one item per element it meets,
        ''' so it fills the empty list the constructor made.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("wohnung")>
        Public Property wohnung As List(Of typePersonensucheAbrufdatenWohnung)
            Get
                Return Me.mwohnung
            End Get
            Set
                Me.mwohnung = value
            End Set
        End Property

        Public Property sterbedaten As typeTodMitNachweis
            Get
                Return Me.msterbedaten
            End Get
            Set
                Me.msterbedaten = value
            End Set
        End Property

        Public Property verstorben As Boolean
            Get
                Return Me.mverstorben
            End Get
            Set
                Me.mverstorben = value
            End Set
        End Property

        Public Property geschlecht As CodeGeschlecht
            Get
                Return Me.mgeschlecht
            End Get
            Set
                Me.mgeschlecht = value
            End Set
        End Property

        ''' <summary>
        ''' Each code in the list is written as its own staatsangehoerigkeit element. If the list is
        ''' set to Nothing, the serializer creates a new list on reading, and writing produces no
        ''' element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("staatsangehoerigkeit")>
        Public Property staatsangehoerigkeit As List(Of CodeStaatsangehoerigkeit)
            Get
                Return Me.mstaatsangehoerigkeit
            End Get
            Set
                Me.mstaatsangehoerigkeit = value
            End Set
        End Property

        ''' <summary>
        ''' The XML name contains a dot that the property name lacks, and the attribute string is
        ''' what the data must match. Without the attribute, input using the dotted name would be
        ''' treated as unknown and ignored.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("staatsangehoerigkeit.glaubhaftmachung")>
        Public Property staatsangehoerigkeitglaubhaftmachung As List(Of typeStaatsangehoerigkeitGlaubhaftmachung)
            Get
                Return Me.mstaatsangehoerigkeitglaubhaftmachung
            End Get
            Set
                Me.mstaatsangehoerigkeitglaubhaftmachung = value
            End Set
        End Property

        ''' <summary>
        ''' Same repeated-element mapping as wohnung: items appear in list order and are read back
        ''' in document order.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("ausweisdokument")>
        Public Property ausweisdokument As List(Of typeDatenabrufAbrufdatenAusweisdokument)
            Get
                Return Me.mausweisdokument
            End Get
            Set
                Me.mausweisdokument = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute("waffenrechtlicheErlaubnis")>
        Public Property waffenrechtlicheErlaubnis As List(Of typePersonensucheAbrufdatenWaffenrechtlicheErlaubnis)
            Get
                Return Me.mwaffenrechtlicheErlaubnis
            End Get
            Set
                Me.mwaffenrechtlicheErlaubnis = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute("waffenbesitzverbot")>
        Public Property waffenbesitzverbot As List(Of typeWaffenbesitzverbotMitNachweis)
            Get
                Return Me.mwaffenbesitzverbot
            End Get
            Set
                Me.mwaffenbesitzverbot = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute("sprengstoffrechtlicheErlaubnis")>
        Public Property sprengstoffrechtlicheErlaubnis As List(Of typePersonensucheAbrufdatenSprengstoffrechtlicheErlaubnis)
            Get
                Return Me.msprengstoffrechtlicheErlaubnis
            End Get
            Set
                Me.msprengstoffrechtlicheErlaubnis = value
            End Set
        End Property

        ''' <summary>
        ''' A single nested object that the constructor always creates, so an element is written for
        ''' it even if none of its members was filled. Assign Nothing to leave it out.
        ''' </summary>
        Public Property auslandsanschrift As typeAuslandsanschriftDruckbild
            Get
                Return Me.mauslandsanschrift
            End Get
            Set
                Me.mauslandsanschrift = value
            End Set
        End Property

        Public Property familienstand As typeFamilienstandMitNachweisOhnePflichtangaben
            Get
                Return Me.mfamilienstand
            End Get
            Set
                Me.mfamilienstand = value
            End Set
        End Property

        ''' <summary>
        ''' Repeated passversagung elements. Entries in the input are appended to the list the
        ''' constructor created.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("passversagung")>
        Public Property passversagung As List(Of typePersonensucheAbrufdatenPassversagung)
            Get
                Return Me.mpassversagung
            End Get
            Set
                Me.mpassversagung = value
            End Set
        End Property

        ''' <summary>
        ''' DataType date writes only the calendar date, so the time of day is lost. For example, a
        ''' value holding 14:30 reads back as midnight of the same day.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>
        Public Property zuzugBund As System.DateTime
            Get
                Return Me.mzuzugBund
            End Get
            Set
                Me.mzuzugBund = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>
        Public Property zuzugLand As System.DateTime
            Get
                Return Me.mzuzugLand
            End Get
            Set
                Me.mzuzugLand = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>
        Public Property zuzugKreis As System.DateTime
            Get
                Return Me.mzuzugKreis
            End Get
            Set
                Me.mzuzugKreis = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>
        Public Property zuzugGemeinde As System.DateTime
            Get
                Return Me.mzuzugGemeinde
            End Get
            Set
                Me.mzuzugGemeinde = value
            End Set
        End Property

        ''' <summary>
        ''' Written on every serialization, like the other flags. A new record carries True here.
        ''' </summary>
        Public Property verzogen As Boolean
            Get
                Return Me.mverzogen
            End Get
            Set
                Me.mverzogen = value
            End Set
        End Property

        Public Property verringerterDatenumfang As Boolean
            Get
                Return Me.mverringerterDatenumfang
            End Get
            Set
                Me.mverringerterDatenumfang = value
            End Set
        End Property

        '''<comment>
        ''' Serializes current typePersonensucheAbrufdatenPersonendaten object into an XML document</comment>
        '''<returns>string XML value</returns>
        Public Overridable Function Serialize(encoding As System.Text.Encoding) As String
            ' Builds the XML in memory using the caller's encoding, then decodes those bytes back
            ' into a string with the same encoding. For example, with UTF-8 a "ü" is written as
            ' two bytes and read back as one character.
            Dim xmlDoc As String = Nothing
            Dim sr As System.IO.StreamReader = Nothing
            Dim ms As System.IO.MemoryStream = Nothing
            Try
                ' instance of the Memory stream that hold serialized data
                ' instance of the 'writer' that serializes the data
                ms = New System.IO.MemoryStream
                ' The encoding set here also decides the encoding named in the XML declaration at
                ' the top of the result.
                Dim settings As New System.Xml.XmlWriterSettings()
                settings.Encoding = encoding
                Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, settings)

                'serialize the obj as XML to the memory stream
                Serializer.Serialize(writer, Me)

                ' get the serialized object from the memory stream 
                ' and load it into the string reader instance
                ms.Seek(0, System.IO.SeekOrigin.Begin) ' without Seek, the serialized object could not be read correctly into the string reader (truncated XML)
                ' Reading with the writer's encoding keeps non-ASCII names intact. The reader also
                ' detects and skips a byte order mark at the start of the stream.
                sr = New System.IO.StreamReader(ms, encoding)

                ' return the serialized XML
                xmlDoc = sr.ReadToEnd
                ' Returning inside Try still runs Finally, so both streams are disposed after the
                ' string is complete.
                Return xmlDoc
            Finally
                ' If the serializer throws, sr is still Nothing at this point, so only the memory
                ' stream is disposed and the exception propagates to the caller.
                If sr Is Nothing = False Then
                    sr.Dispose()
                End If
                If ms Is Nothing = False Then
                    ms.Dispose()
                End If
            End Try
        End Function

        Public Overridable Function Serialize() As String
            ' Default overload: always uses UTF-8.
            Return Me.Serialize(System.Text.Encoding.UTF8)
        End Function

        '''<comment>
        ''' Creates an object of typePersonensucheAbrufdatenPersonendaten from an XML String
        ''' </comment>
        ''' <remarks>Method has exception handling and must be used, if exceptions should be catched.</remarks>
        ''' <param name="exception">Will be filled, when the methode catched an exception; thrown exception otherwise.</param>
        ''' <returns>typePersonensucheAbrufdatenPersonendaten object, if the method could be performed succesfully; nothing otherwise.</returns>
        Public Overloads Shared Function Deserialize(input As String, ByRef obj As typePersonensucheAbrufdatenPersonendaten, ByRef exception As System.Exception) As Boolean
            ' Both ByRef results are cleared first. After False, obj is Nothing and exception
            ' holds the cause; after True, exception is Nothing.
            exception = Nothing
            obj = Nothing
            Try
                ' Any failure in the string overload lands in the Catch: Nothing input, malformed
                ' XML or an unexpected root element.
                obj = typePersonensucheAbrufdatenPersonendaten.Deserialize(input)
                Return True
            Catch ex As System.Exception
                exception = ex
                Return False
            End Try
        End Function

        '''<comment>
        ''' Creates an object of typePersonensucheAbrufdatenPersonendaten from an XML String
        ''' </comment>
        ''' <remarks>Method has exception handling and must be used, if exceptions should be catched.</remarks>
        ''' <returns>typePersonensucheAbrufdatenPersonendaten object, if the method could be performed succesfully; nothing otherwise.</returns>
        Public Overloads Shared Function Deserialize(input As String, ByRef obj As typePersonensucheAbrufdatenPersonendaten) As Boolean
            ' Calls the three-argument overload and discards the exception, so the caller only
            ' learns success or failure.
            Dim exception As System.Exception = Nothing
            Return Deserialize(input, obj, exception)
        End Function

        ''' <summary>
        ''' Unlike the Boolean overloads, this one throws on bad input. A Nothing input makes the
        ''' StringReader constructor throw before sr is assigned, so the Finally has nothing to
        ''' dispose.
        ''' </summary>
        Public Overloads Shared Function Deserialize(input As String) As typePersonensucheAbrufdatenPersonendaten
            Dim sr As System.IO.StringReader = Nothing
            Try
                ' instance of the string reader that read the XML document from the string
                sr = New System.IO.StringReader(input)

                'deserialize the obj from the string reader with XML document
                Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(sr)), typePersonensucheAbrufdatenPersonendaten)
            Finally
                ' The serializer only accepts the root element it writes for this class. Output of
                ' Serialize on this class reads back, but XML whose root is another type, such as
                ' the name class below, throws InvalidOperationException.
                If sr Is Nothing = False Then
                    sr.Dispose()
                End If
            End Try
        End Function

        Public Overloads Shared Function Deserialize(ByVal s As System.IO.Stream) As typePersonensucheAbrufdatenPersonendaten
            ' Reads raw bytes, so the encoding comes from the stream's byte order mark or XML
            ' declaration. No exception is caught, and the stream is not closed here. The caller
            ' owns it and must position it at the start of the XML.
            Return CType(Serializer.Deserialize(s), typePersonensucheAbrufdatenPersonendaten)
        End Function

        '''<comment>
        ''' Serializes current typePersonensucheAbrufdatenPersonendaten object into file</comment>
        '''<returns>true if can save the object; false otherwise.</returns>
        Public Overridable Function SaveToFile(ByVal fileName As String, ByVal encoding As Encoding, ByRef exception As System.Exception) As Boolean
            ' Wraps the throwing overload. Serialization, path and permission errors all return
            ' False, with the cause in exception.
            exception = Nothing
            Try
                Me.SaveToFile(fileName, encoding)
                Return True
            Catch ex As System.Exception
                exception = ex
                Return False
            End Try
        End Function

        Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
            ' Defaults to UTF-8 and keeps the exception-capturing behaviour.
            Return Me.SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
        End Function

        Public Overridable Sub SaveToFile(ByVal fileName As String)
            ' Defaults to UTF-8 but lets any exception reach the caller.
            Me.SaveToFile(fileName, System.Text.Encoding.UTF8)
        End Sub

        Public Overridable Sub SaveToFile(ByVal fileName As String, ByVal encoding As Encoding)
            Dim sr As System.IO.StreamWriter = Nothing
            Try
                ' The XML is built before the file is opened. If serialization throws, an existing
                ' file at fileName is not touched.
                Dim xmlDoc As String = Me.Serialize(encoding)

                ' write the XML into the file 
                sr = New System.IO.StreamWriter(fileName, False, encoding)
                ' The writer opened above replaces any existing file content because append is
                ' False. WriteLine adds a trailing line break that the string from Serialize does
                ' not have.
                sr.WriteLine(xmlDoc)
                ' Close flushes the buffered text to the file. The Dispose in Finally covers the
                ' case where WriteLine throws first.
                sr.Close()
            Finally
                If sr Is Nothing = False Then
                    sr.Dispose()
                End If
            End Try
        End Sub

        '''<comment>
        ''' Creates an object of typePersonensucheAbrufdatenPersonendaten from a file</comment>
        ''' <returns>typePersonensucheAbrufdatenPersonendaten object; nothing in case of error</returns>
        Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As Encoding, ByRef obj As typePersonensucheAbrufdatenPersonendaten, ByRef exception As System.Exception) As Boolean
            ' Same out-parameter pattern as Deserialize. A missing file or unreadable XML gives
            ' False, with obj Nothing and exception set.
            exception = Nothing
            obj = Nothing
            Try
                obj = typePersonensucheAbrufdatenPersonendaten.LoadFromFile(fileName, encoding)
                Return True
            Catch ex As System.Exception
                exception = ex
                Return False
            End Try
        End Function

        Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typePersonensucheAbrufdatenPersonendaten, ByRef exception As System.Exception) As Boolean
            ' Fixes the encoding at UTF-8 and forwards both ByRef results unchanged.
            Return typePersonensucheAbrufdatenPersonendaten.LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
        End Function

        Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typePersonensucheAbrufdatenPersonendaten) As Boolean
            ' Discards the exception detail and returns only the success flag, with obj set on
            ' success.
            Dim exception As System.Exception = Nothing
            Return typePersonensucheAbrufdatenPersonendaten.LoadFromFile(fileName, obj, exception)
        End Function

        Public Overloads Shared Function LoadFromFile(ByVal fileName As String) As typePersonensucheAbrufdatenPersonendaten
            ' Throwing overload with UTF-8. The chain of Boolean overloads ends up here through
            ' the four-argument one.
            Return typePersonensucheAbrufdatenPersonendaten.LoadFromFile(fileName, System.Text.Encoding.UTF8)
        End Function

        Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As Encoding) As typePersonensucheAbrufdatenPersonendaten
            Dim file As System.IO.FileStream = Nothing
            Dim sr As System.IO.StreamReader = Nothing
            Try
                ' FileMode.Open requires the file to exist, and throws FileNotFoundException if it
                ' does not. A relative fileName is resolved against the current working directory.
                file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                ' A byte order mark in the file overrides the passed encoding. For example, a
                ' UTF-8 file with a mark is read correctly even if another encoding is given.
                sr = New System.IO.StreamReader(file, encoding)
                Dim xmlDocument As String = sr.ReadToEnd()
                ' Both readers are closed before parsing, so the file handle is released before
                ' the XML is deserialized.
                sr.Close()
                file.Close()
                ' Parses through the string overload, so malformed content throws from this call
                ' and not while reading the file.
                Return typePersonensucheAbrufdatenPersonendaten.Deserialize(xmlDocument)
            Finally
                ' Runs on both paths. After success, it disposes readers that are already closed.
                ' After a failure, it releases whichever reader was opened.
                If file Is Nothing = False Then
                    file.Dispose()
                End If
                If sr Is Nothing = False Then
                    sr.Dispose()
                End If
            End Try
        End Function

        ''' <summary>
        ''' Builds the serializer on first use and caches it for every later call from any method of
        ''' this class. Building one reflects over the whole type, including nested classes, so
        ''' rebuilding it per call would repeat that cost.
        ''' </summary>
        Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
            Get
                If sSerializer Is Nothing Then
                    sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typePersonensucheAbrufdatenPersonendaten))
                End If
                Return sSerializer
            End Get
        End Property

        ''' <summary>
        ''' Stays Nothing until the first access to Serializer, and is shared by all instances of
        ''' this class.
        ''' </summary>
        Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
    End Class

    ''' <summary>
    ''' The full set of names for one natural person. It appears as the name element of the person
    ''' record above, and can also be serialized on its own through its own helpers.
    ''' </summary>
    <System.SerializableAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.NameNatuerlichePersonMitNachweis", [Namespace]:="http://www.osci.de/xmeld30")>
    Public Class typeNameNatuerlichePersonMitNachweis

        ''' <summary>
        ''' Each structured name (typeNachname) sits beside an unstructured counterpart. The
        ''' constructor fills both, so both elements are written unless a caller sets one to
        ''' Nothing.
        ''' </summary>
        Private mfamilienname As typeNachname

        ''' <summary>
        ''' Unlike the other unstructured names, which use AllgemeinerName, this one uses its own
        ''' type typeFamiliennameUnstrukturiert.
        ''' </summary>
        Private mfamiliennameunstrukturiert As typeFamiliennameUnstrukturiert

        Private mehename As typeNachname

        Private mehenameunstrukturiert As AllgemeinerName

        Private mlebenspartnerschaftsname As typeNachname

        Private mlebenspartnerschaftsnameunstrukturiert As AllgemeinerName

        Private mgeburtsname As typeNachname

        Private mgeburtsnameunstrukturiert As AllgemeinerName

        ''' <summary>
        ''' Earlier family names form a list. Each entry carries its own proof data and is written
        ''' as a repeated element.
        ''' </summary>
        Private mfruehererfamilienname As List(Of typeFruehererFamiliennameMitNachweis)

        Private mvornamen As AllgemeinerName

        Private mrufname As AllgemeinerName

        Private mfrueherevornamen As List(Of typeFruehereVornamenMitNachweis)

        ''' <summary>
        ''' The three String fields are not set by the constructor. While they are Nothing, the
        ''' serializer leaves their elements out.
        ''' </summary>
        Private mdoktorgrad As String

        Private mordensname As String

        Private mkuenstlername As String

        ''' <summary>
        ''' Fills every name object and both lists so callers can set sub-properties or add entries
        ''' without null checks. The doktorgrad, ordensname and kuenstlername strings remain
        ''' Nothing.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.mfrueherevornamen = New List(Of typeFruehereVornamenMitNachweis)
            Me.mrufname = New AllgemeinerName
            Me.mvornamen = New AllgemeinerName
            Me.mfruehererfamilienname = New List(Of typeFruehererFamiliennameMitNachweis)
            Me.mgeburtsnameunstrukturiert = New AllgemeinerName
            Me.mgeburtsname = New typeNachname
            Me.mlebenspartnerschaftsnameunstrukturiert = New AllgemeinerName
            Me.mlebenspartnerschaftsname = New typeNachname
            Me.mehenameunstrukturiert = New AllgemeinerName
            Me.mehename = New typeNachname
            Me.mfamiliennameunstrukturiert = New typeFamiliennameUnstrukturiert
            Me.mfamilienname = New typeNachname
        End Sub

        Public Property familienname As typeNachname
            Get
                Return Me.mfamilienname
            End Get
            Set
                Me.mfamilienname = value
            End Set
        End Property

        ''' <summary>
        ''' Maps to the dotted element name. Incoming XML that used the undotted property name would
        ''' be ignored as unknown, and this property would keep its empty default.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("familienname.unstrukturiert")>
        Public Property familiennameunstrukturiert As typeFamiliennameUnstrukturiert
            Get
                Return Me.mfamiliennameunstrukturiert
            End Get
            Set
                Me.mfamiliennameunstrukturiert = value
            End Set
        End Property

        Public Property ehename As typeNachname
            Get
                Return Me.mehename
            End Get
            Set
                Me.mehename = value
            End Set
        End Property

        ''' <summary>
        ''' Same dotted mapping for the unstructured married name. Changing the attribute string
        ''' changes both what is written and what is accepted.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("ehename.unstrukturiert")>
        Public Property ehenameunstrukturiert As AllgemeinerName
            Get
                Return Me.mehenameunstrukturiert
            End Get
            Set
                Me.mehenameunstrukturiert = value
            End Set
        End Property

        Public Property lebenspartnerschaftsname As typeNachname
            Get
                Return Me.mlebenspartnerschaftsname
            End Get
            Set
                Me.mlebenspartnerschaftsname = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute("lebenspartnerschaftsname.unstrukturiert")>
        Public Property lebenspartnerschaftsnameunstrukturiert As AllgemeinerName
            Get
                Return Me.mlebenspartnerschaftsnameunstrukturiert
            End Get
            Set
                Me.mlebenspartnerschaftsnameunstrukturiert = value
            End Set
        End Property

        Public Property geburtsname As typeNachname
            Get
                Return Me.mgeburtsname
            End Get
            Set
                Me.mgeburtsname = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute("geburtsname.unstrukturiert")>
        Public Property geburtsnameunstrukturiert As AllgemeinerName
            Get
                Return Me.mgeburtsnameunstrukturiert
            End Get
            Set
                Me.mgeburtsnameunstrukturiert = value
            End Set
        End Property

        ''' <summary>
        ''' Each earlier family name becomes its own frueherer.familienname element. On reading,
        ''' items are appended to the constructor's empty list.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("frueherer.familienname")>
        Public Property fruehererfamilienname As List(Of typeFruehererFamiliennameMitNachweis)
            Get
                Return Me.mfruehererfamilienname
            End Get
            Set
                Me.mfruehererfamilienname = value
            End Set
        End Property

        ''' <summary>
        ''' Written under the property name. Its value is a fresh AllgemeinerName on a new instance.
        ''' </summary>
        Public Property vornamen As AllgemeinerName
            Get
                Return Me.mvornamen
            End Get
            Set
                Me.mvornamen = value
            End Set
        End Property

        Public Property rufname As AllgemeinerName
            Get
                Return Me.mrufname
            End Get
            Set
                Me.mrufname = value
            End Set
        End Property

        ''' <summary>
        ''' Each entry is a typeFruehereVornamenMitNachweis, the class further below, written as a
        ''' repeated fruehere.vornamen element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("fruehere.vornamen")>
        Public Property frueherevornamen As List(Of typeFruehereVornamenMitNachweis)
            Get
                Return Me.mfrueherevornamen
            End Get
            Set
                Me.mfrueherevornamen = value
            End Set
        End Property

        ''' <summary>
        ''' The stored text is passed through unchanged. Only Nothing suppresses the element.
        ''' </summary>
        Public Property doktorgrad As String
            Get
                Return Me.mdoktorgrad
            End Get
            Set
                Me.mdoktorgrad = value
            End Set
        End Property

        Public Property ordensname As String
            Get
                Return Me.mordensname
            End Get
            Set
                Me.mordensname = value
            End Set
        End Property

        Public Property kuenstlername As String
            Get
                Return Me.mkuenstlername
            End Get
            Set
                Me.mkuenstlername = value
            End Set
        End Property

        '''<comment>
        ''' Serializes current typeNameNatuerlichePersonMitNachweis object into an XML document</comment>
        '''<returns>string XML value</returns>
        Public Overridable Function Serialize(encoding As System.Text.Encoding) As String
            ' Produces standalone XML whose root is this name type, not the person record. Such a
            ' string can only be read back by this class's Deserialize.
            Dim xmlDoc As String = Nothing
            Dim sr As System.IO.StreamReader = Nothing
            Dim ms As System.IO.MemoryStream = Nothing
            Try
                ' instance of the Memory stream that hold serialized data
                ' instance of the 'writer' that serializes the data
                ms = New System.IO.MemoryStream
                Dim settings As New System.Xml.XmlWriterSettings()
                settings.Encoding = encoding
                ' Apart from the encoding, the writer uses default settings, so the output has no
                ' indentation and comes out as one line.
                Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, settings)

                'serialize the obj as XML to the memory stream
                Serializer.Serialize(writer, Me)

                ' get the serialized object from the memory stream 
                ' and load it into the string reader instance
                ms.Seek(0, System.IO.SeekOrigin.Begin) ' without Seek, the serialized object could not be read correctly into the string reader (truncated XML)
                ' The reader decodes with the same encoding the writer used, matching the bytes
                ' just produced.
                sr = New System.IO.StreamReader(ms, encoding)

                ' return the serialized XML
                xmlDoc = sr.ReadToEnd
                ' The string is complete before Finally disposes the reader and the memory stream.
                Return xmlDoc
            Finally
                If sr Is Nothing = False Then
                    sr.Dispose()
                End If
                If ms Is Nothing = False Then
                    ms.Dispose()
                End If
            End Try
        End Function

        Public Overridable Function Serialize() As String
            ' UTF-8 default for this class's serialization.
            Return Me.Serialize(System.Text.Encoding.UTF8)
        End Function

        '''<comment>
        ''' Creates an object of typeNameNatuerlichePersonMitNachweis from an XML String
        ''' </comment>
        ''' <remarks>Method has exception handling and must be used, if exceptions should be catched.</remarks>
        ''' <param name="exception">Will be filled, when the methode catched an exception; thrown exception otherwise.</param>
        ''' <returns>typeNameNatuerlichePersonMitNachweis object, if the method could be performed succesfully; nothing otherwise.</returns>
        Public Overloads Shared Function Deserialize(input As String, ByRef obj As typeNameNatuerlichePersonMitNachweis, ByRef exception As System.Exception) As Boolean
            ' Clears obj and exception before trying, so neither keeps a value from an earlier
            ' call.
            exception = Nothing
            obj = Nothing
            Try
                ' Delegates to the throwing string overload and turns any exception into a False
                ' result.
                obj = typeNameNatuerlichePersonMitNachweis.Deserialize(input)
                Return True
            Catch ex As System.Exception
                exception = ex
                Return False
            End Try
        End Function

        '''<comment>
        ''' Creates an object of typeNameNatuerlichePersonMitNachweis from an XML String
        ''' </comment>
        ''' <remarks>Method has exception handling and must be used, if exceptions should be catched.</remarks>
        ''' <returns>typeNameNatuerlichePersonMitNachweis object, if the method could be performed succesfully; nothing otherwise.</returns>
        Public Overloads Shared Function Deserialize(input As String, ByRef obj As typeNameNatuerlichePersonMitNachweis) As Boolean
            Dim exception As System.Exception = Nothing
            ' Resolves to the three-argument overload of this same class, and the exception is
            ' dropped.
            Return Deserialize(input, obj, exception)
        End Function

        Public Overloads Shared Function Deserialize(input As String) As typeNameNatuerlichePersonMitNachweis
            ' sr stays Nothing if the StringReader cannot be created, which the Finally relies on.
            Dim sr As System.IO.StringReader = Nothing
            Try
                ' instance of the string reader that read the XML document from the string
                sr = New System.IO.StringReader(input)

                'deserialize the obj from the string reader with XML document
                Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(sr)), typeNameNatuerlichePersonMitNachweis)
            Finally
                ' Disposes the string reader whether deserialization succeeded or threw.
                If sr Is Nothing = False Then
                    sr.Dispose()
                End If
            End Try
        End Function

        Public Overloads Shared Function Deserialize(ByVal s As System.IO.Stream) As typeNameNatuerlichePersonMitNachweis
            ' Passes the caller's stream straight to the serializer. Errors propagate, and the
            ' stream stays open.
            Return CType(Serializer.Deserialize(s), typeNameNatuerlichePersonMitNachweis)
        End Function

        '''<comment>
        ''' Serializes current typeNameNatuerlichePersonMitNachweis object into file</comment>
        '''<returns>true if can save the object; false otherwise.</returns>
        Public Overridable Function SaveToFile(ByVal fileName As String, ByVal encoding As Encoding, ByRef exception As System.Exception) As Boolean
            ' Any failure in the overload below is captured here instead of thrown.
            exception = Nothing
            Try
                Me.SaveToFile(fileName, encoding)
                Return True
            Catch ex As System.Exception
                exception = ex
                Return False
            End Try
        End Function

        Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
            ' UTF-8 default, still capturing exceptions.
            Return Me.SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
        End Function

        Public Overridable Sub SaveToFile(ByVal fileName As String)
            ' UTF-8 default. Exceptions propagate.
            Me.SaveToFile(fileName, System.Text.Encoding.UTF8)
        End Sub

        Public Overridable Sub SaveToFile(ByVal fileName As String, ByVal encoding As Encoding)
            Dim sr As System.IO.StreamWriter = Nothing
            Try
                ' Serializing first means a failure here leaves any existing file unchanged.
                Dim xmlDoc As String = Me.Serialize(encoding)

                ' write the XML into the file 
                sr = New System.IO.StreamWriter(fileName, False, encoding)
                ' With UTF-8, the writer puts a byte order mark at the start of the new file
                ' before this text.
                sr.WriteLine(xmlDoc)
                ' Flushes and releases the file before Finally runs.
                sr.Close()
            Finally
                If sr Is Nothing = False Then
                    sr.Dispose()
                End If
            End Try
        End Sub

        '''<comment>
        ''' Creates an object of typeNameNatuerlichePersonMitNachweis from a file</comment>
        ''' <returns>typeNameNatuerlichePersonMitNachweis object; nothing in case of error</returns>
        Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As Encoding, ByRef obj As typeNameNatuerlichePersonMitNachweis, ByRef exception As System.Exception) As Boolean
            ' Resets both results, then reports success or failure through the return value.
            exception = Nothing
            obj = Nothing
            Try
                obj = typeNameNatuerlichePersonMitNachweis.LoadFromFile(fileName, encoding)
                Return True
            Catch ex As System.Exception
                exception = ex
                Return False
            End Try
        End Function

        Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeNameNatuerlichePersonMitNachweis, ByRef exception As System.Exception) As Boolean
            ' Defaults the encoding to UTF-8.
            Return typeNameNatuerlichePersonMitNachweis.LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
        End Function

        Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeNameNatuerlichePersonMitNachweis) As Boolean
            ' Keeps only the success flag.
            Dim exception As System.Exception = Nothing
            Return typeNameNatuerlichePersonMitNachweis.LoadFromFile(fileName, obj, exception)
        End Function

        Public Overloads Shared Function LoadFromFile(ByVal fileName As String) As typeNameNatuerlichePersonMitNachweis
            ' Throwing overload with UTF-8 encoding.
            Return typeNameNatuerlichePersonMitNachweis.LoadFromFile(fileName, System.Text.Encoding.UTF8)
        End Function

        Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As Encoding) As typeNameNatuerlichePersonMitNachweis
            Dim file As System.IO.FileStream = Nothing
            Dim sr As System.IO.StreamReader = Nothing
            Try
                ' Opens the file read-only. A missing file throws here, before any reader exists.
                file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                sr = New System.IO.StreamReader(file, encoding)
                ' The whole file is read into memory as one string before parsing.
                Dim xmlDocument As String = sr.ReadToEnd()
                sr.Close()
                file.Close()
                ' Deserialization errors surface from this call, after the file is already closed.
                Return typeNameNatuerlichePersonMitNachweis.Deserialize(xmlDocument)
            Finally
                ' The file stream is disposed first, then the reader. Both are already closed on
                ' the success path.
                If file Is Nothing = False Then
                    file.Dispose()
                End If
                If sr Is Nothing = False Then
                    sr.Dispose()
                End If
            End Try
        End Function

        Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
            Get
                If sSerializer Is Nothing Then
                    ' This serializer covers only this class. It is cached apart from the person
                    ' record's serializer, even though the person record's serializer also handles
                    ' this type as a nested element.
                    sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typeNameNatuerlichePersonMitNachweis))
                End If
                Return sSerializer
            End Get
        End Property

        ''' <summary>
        ''' Shared cache for this class's serializer, created on first access.
        ''' </summary>
        Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
    End Class

    ''' <summary>
    ''' One earlier set of first names together with its proof data. It is the item type of the
    ''' fruehere.vornamen list in the name class.
    ''' </summary>
    <System.SerializableAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.FruehereVornamenMitNachweis", [Namespace]:="http://www.osci.de/xmeld30")>
    Public Class typeFruehereVornamenMitNachweis

        ''' <summary>
        ''' Holds the earlier first names themselves. The constructor sets it to a new
        ''' AllgemeinerName.
        ''' </summary>
        Private mfruehereVornamen As AllgemeinerName

        ''' <summary>
        ''' Proof data for this entry. It is also created by the constructor, so it is written even
        ''' when empty.
        ''' </summary>
        Private mnachweisdaten As typeNachweisdaten

        ''' <summary>
        ''' Both nested objects start as fresh instances, so a new entry serializes with both child
        ''' elements present.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.mnachweisdaten = New typeNachweisdaten
            Me.mfruehereVornamen = New AllgemeinerName
        End Sub

        ''' <summary>
        ''' Written under the property name. Assigning Nothing omits it.
        ''' </summary>
        Public Property fruehereVornamen As AllgemeinerName
            Get
                Return Me.mfruehereVornamen
            End Get
            Set
                Me.mfruehereVornamen = value
            End Set
        End Property

        ''' <summary>
        ''' Written after fruehereVornamen inside each entry. Assigning Nothing omits it.
        ''' </summary>
        Public Property nachweisdaten As typeNachweisdaten
            Get
                Return Me.mnachweisdaten
            End Get
            Set
                Me.mnachweisdaten = value
            End Set
        End Property

        '''<comment>
        ''' Serializes current typeFruehereVornamenMitNachweis object into an XML document</comment>
        '''<returns>string XML value</returns>
        Public Overridable Function Serialize(encoding As System.Text.Encoding) As String
            ' The returned string begins with an XML declaration naming the chosen encoding, while
            ' the .NET string itself holds UTF-16 characters.
            Dim xmlDoc As String = Nothing
            Dim sr As System.IO.StreamReader = Nothing
            Dim ms As System.IO.MemoryStream = Nothing
            Try
                ' instance of the Memory stream that hold serialized data
                ' instance of the 'writer' that serializes the data
                ms = New System.IO.MemoryStream
                Dim settings As New System.Xml.XmlWriterSettings()
                settings.Encoding = encoding
                ' The writer goes to the memory stream, not to a file. The whole document
                ' therefore sits in memory until it is read back.
                Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, settings)

                'serialize the obj as XML to the memory stream
                Serializer.Serialize(writer, Me)

                ' get the serialized object from the memory stream 
                ' and load it into the string reader instance
                ms.Seek(0, System.IO.SeekOrigin.Begin) ' without Seek, the serialized object could not be read correctly into the string reader (truncated XML)
                ' Decodes from position zero with the writer's encoding.
                sr = New System.IO.StreamReader(ms, encoding)

                ' return the serialized XML
                xmlDoc = sr.ReadToEnd
                ' Finally still disposes both streams after this Return.
                Return xmlDoc
            Finally
                If sr Is Nothing = False Then
                    sr.Dispose()
                End If
                If ms Is Nothing = False Then
                    ms.Dispose()
                End If
            End Try
        End Function

        Public Overridable Function Serialize() As String
            ' Serializes with UTF-8.
            Return Me.Serialize(System.Text.Encoding.UTF8)
        End Function

        '''<comment>
        ''' Creates an object of typeFruehereVornamenMitNachweis from an XML String
        ''' </comment>
        ''' <remarks>Method has exception handling and must be used, if exceptions should be catched.</remarks>
        ''' <param name="exception">Will be filled, when the methode catched an exception; thrown exception otherwise.</param>
        ''' <returns>typeFruehereVornamenMitNachweis object, if the method could be performed succesfully; nothing otherwise.</returns>
        Public Overloads Shared Function Deserialize(input As String, ByRef obj As typeFruehereVornamenMitNachweis, ByRef exception As System.Exception) As Boolean
            ' Starts from known empty results, so the caller can test obj or exception after a
            ' False return.
            exception = Nothing
            obj = Nothing
            Try
                ' Any exception from parsing is caught below.
                obj = typeFruehereVornamenMitNachweis.Deserialize(input)
                Return True
            Catch ex As System.Exception
                exception = ex
                Return False
            End Try
        End Function

        '''<comment>
        ''' Creates an object of typeFruehereVornamenMitNachweis from an XML String
        ''' </comment>
        ''' <remarks>Method has exception handling and must be used, if exceptions should be catched.</remarks>
        ''' <returns>typeFruehereVornamenMitNachweis object, if the method could be performed succesfully; nothing otherwise.</returns>
        Public Overloads Shared Function Deserialize(input As String, ByRef obj As typeFruehereVornamenMitNachweis) As Boolean
            Dim exception As System.Exception = Nothing
            ' Forwards to the three-argument overload and discards the exception.
            Return Deserialize(input, obj, exception)
        End Function

        Public Overloads Shared Function Deserialize(input As String) As typeFruehereVornamenMitNachweis
            ' Throws on Nothing or invalid input, and never returns Nothing for a failed parse.
            Dim sr As System.IO.StringReader = Nothing
            Try
                ' instance of the string reader that read the XML document from the string
                sr = New System.IO.StringReader(input)

                'deserialize the obj from the string reader with XML document
                Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(sr)), typeFruehereVornamenMitNachweis)
            Finally
                ' Releases the string reader on both the success and the failure path.
                If sr Is Nothing = False Then
                    sr.Dispose()
                End If
            End Try
        End Function

        Public Overloads Shared Function Deserialize(ByVal s As System.IO.Stream) As typeFruehereVornamenMitNachweis
            ' The caller must dispose the stream.
            Return CType(Serializer.Deserialize(s), typeFruehereVornamenMitNachweis)
        End Function

        '''<comment>
        ''' Serializes current typeFruehereVornamenMitNachweis object into file</comment>
        '''<returns>true if can save the object; false otherwise.</returns>
        Public Overridable Function SaveToFile(ByVal fileName As String, ByVal encoding As Encoding, ByRef exception As System.Exception) As Boolean
            ' Captures any file or serialization exception and returns False.
            exception = Nothing
            Try
                Me.SaveToFile(fileName, encoding)
                Return True
            Catch ex As System.Exception
                exception = ex
                Return False
            End Try
        End Function

        Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
            ' Uses UTF-8 and reports failures through exception.
            Return Me.SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
        End Function

        Public Overridable Sub SaveToFile(ByVal fileName As String)
            ' Uses UTF-8 and lets exceptions propagate.
            Me.SaveToFile(fileName, System.Text.Encoding.UTF8)
        End Sub

        Public Overridable Sub SaveToFile(ByVal fileName As String, ByVal encoding As Encoding)
            Dim sr As System.IO.StreamWriter = Nothing
            Try
                ' Builds the XML before touching the file.
                Dim xmlDoc As String = Me.Serialize(encoding)

                ' write the XML into the file 
                sr = New System.IO.StreamWriter(fileName, False, encoding)
                ' Overwrites the file and appends a line break after the document.
                sr.WriteLine(xmlDoc)
                ' Ensures the text reaches the file before Dispose.
                sr.Close()
            Finally
                If sr Is Nothing = False Then
                    sr.Dispose()
                End If
            End Try
        End Sub

        '''<comment>
        ''' Creates an object of typeFruehereVornamenMitNachweis from a file</comment>
        ''' <returns>typeFruehereVornamenMitNachweis object; nothing in case of error</returns>
        Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As Encoding, ByRef obj As typeFruehereVornamenMitNachweis, ByRef exception As System.Exception) As Boolean
            ' obj is Nothing whenever the result is False.
            exception = Nothing
            obj = Nothing
            Try
                ' Reads and parses through the throwing overload.
                obj = typeFruehereVornamenMitNachweis.LoadFromFile(fileName, encoding)
                Return True
            Catch ex As System.Exception
                exception = ex
                Return False
            End Try
        End Function

        Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeFruehereVornamenMitNachweis, ByRef exception As System.Exception) As Boolean
            ' Default UTF-8 encoding.
            Return typeFruehereVornamenMitNachweis.LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
        End Function

        Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeFruehereVornamenMitNachweis) As Boolean
            Dim exception As System.Exception = Nothing
            ' Returns only success or failure.
            Return typeFruehereVornamenMitNachweis.LoadFromFile(fileName, obj, exception)
        End Function

        Public Overloads Shared Function LoadFromFile(ByVal fileName As String) As typeFruehereVornamenMitNachweis
            ' Throwing load with UTF-8.
            Return typeFruehereVornamenMitNachweis.LoadFromFile(fileName, System.Text.Encoding.UTF8)
        End Function

        Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As Encoding) As typeFruehereVornamenMitNachweis
            Dim file As System.IO.FileStream = Nothing
            Dim sr As System.IO.StreamReader = Nothing
            Try
                ' The file must already exist and is opened for reading only.
                file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                sr = New System.IO.StreamReader(file, encoding)
                ' The reader decodes with the given encoding unless a byte order mark says
                ' otherwise.
                Dim xmlDocument As String = sr.ReadToEnd()
                sr.Close()
                file.Close()
                ' Parses the text after both readers are closed.
                Return typeFruehereVornamenMitNachweis.Deserialize(xmlDocument)
            Finally
                ' If the StreamReader constructor threw, only the file stream is non-Nothing here,
                ' and it is still released.
                If file Is Nothing = False Then
                    file.Dispose()
                End If
                If sr Is Nothing = False Then
                    sr.Dispose()
                End If
            End Try
        End Function

        ''' <summary>
        ''' Creates this class's serializer once, on first use, and returns the same object on every
        ''' later call.
        ''' </summary>
        Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
            Get
                If sSerializer Is Nothing Then
                    sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typeFruehereVornamenMitNachweis))
                End If
                Return sSerializer
            End Get
        End Property

        ''' <summary>
        ''' Stays Nothing until the first serialization or deserialization of this class.
        ''' </summary>
        Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
    End Class

End Namespace
