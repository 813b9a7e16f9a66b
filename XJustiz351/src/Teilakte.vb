' Maps four record types onto XML through XmlSerializer: TypeGDSTeilakte, which holds the
' TypeGDSTeilakteXjustizfachspezifischeDaten block among its members, the time span
' TypeGDSXdomeaZeitraumType, and TypeGDSAktenzeichen. Each class carries the same tooling: a
' shared serializer for its own type, created on first use, and ShouldSerialize methods that the
' serializer consults to leave members out. Each class also has Serialize and Deserialize plus
' SaveToFile and LoadFromFile, all of which run through that serializer. Saving goes object, then
' indented XML string, then text file; loading goes file, then string, then Deserialize(String),
' then object. The Boolean-returning overloads wrap the throwing ones, clear their ByRef outputs
' first and report failure through a False result instead of an exception.
Imports System.Xml.Serialization
Imports System.Xml

''' <remarks/>
<Serializable(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Type.GDS.Teilakte", [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeGDSTeilakte
    
    ''' <summary>
    ''' Written to the XML only while ShouldSerializeidentifikation returns True, which it does as
    ''' long as this field is not Nothing.
    ''' </summary>
    Private midentifikationField As TypeGDSXdomeaIdentifikationObjektType
    
    Private mvertraulichkeitsstufeField As CodeGDSVertraulichkeitsstufeTyp3
    
    Private mlaufzeitField As TypeGDSXdomeaZeitraumType
    
    Private manwendungsspezifischeErweiterungField As TypeGDSXdomeaAnwendungsspezifischeErweiterungType
    
    ''' <summary>
    ''' Its element is named xjustiz.fachspezifischeDaten, and a VB identifier cannot contain a dot,
    ''' so the XmlElement attribute on the property maps the dotted name onto this member for both
    ''' writing and reading.
    ''' </summary>
    Private mxjustizfachspezifischeDatenField As TypeGDSTeilakteXjustizfachspezifischeDaten
    
    Private mjustizinterneDatenField As TypeGDSTeilakteJustizinterneDaten
    
    '''<remarks/>
    Public Property identifikation() As TypeGDSXdomeaIdentifikationObjektType
        Get
            Return Me.midentifikationField
        End Get
        Set
            Me.midentifikationField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property vertraulichkeitsstufe() As CodeGDSVertraulichkeitsstufeTyp3
        Get
            Return Me.mvertraulichkeitsstufeField
        End Get
        Set
            Me.mvertraulichkeitsstufeField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property laufzeit() As TypeGDSXdomeaZeitraumType
        Get
            Return Me.mlaufzeitField
        End Get
        Set
            Me.mlaufzeitField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property anwendungsspezifischeErweiterung() As TypeGDSXdomeaAnwendungsspezifischeErweiterungType
        Get
            Return Me.manwendungsspezifischeErweiterungField
        End Get
        Set
            Me.manwendungsspezifischeErweiterungField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("xjustiz.fachspezifischeDaten")>  _
    Public Property xjustizfachspezifischeDaten() As TypeGDSTeilakteXjustizfachspezifischeDaten
        Get
            Return Me.mxjustizfachspezifischeDatenField
        End Get
        Set
            Me.mxjustizfachspezifischeDatenField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property justizinterneDaten() As TypeGDSTeilakteJustizinterneDaten
        Get
            Return Me.mjustizinterneDatenField
        End Get
        Set
            Me.mjustizinterneDatenField = value
        End Set
    End Property
    

#Region " Serialization tooling "
    ''' <summary>
    ''' Use a static serializer for a lower memory and cpu usage, thus
    ''' significantly improving performance.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            ' Built on the first call and kept in the shared field, so every later Serialize,
            ' Deserialize and LoadFromFile call on this class reuses one serializer instead of
            ' building a new one each time.
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeGDSTeilakte))
            End If
            Return _serializerXml
        End Get
    End Property
    ''' <summary>
    ''' Shared by all instances of TypeGDSTeilakte and Nothing until SerializerXml is first read;
    ''' the other classes keep their own, each built for its own type.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer

    ''' <summary>
    ''' Flag to determine whether the property should be serialized or not.
    ''' </summary>
    Public Overridable Function ShouldSerializeidentifikation() As Boolean
        ' XmlSerializer calls ShouldSerialize followed by the property name before it writes that
        ' property, and a False result leaves the element out. Object.Equals with Nothing is True
        ' when the field is Nothing, so an identifikation that was never assigned produces no
        ' element.
        Return (Not Object.Equals(Me.midentifikationField, Nothing))
    End Function
    
    Public Overridable Function ShouldSerializevertraulichkeitsstufe() As Boolean
        ' Uses the same test as the other members; because these methods are Overridable, a
        ' subclass can change which members get emitted without touching the serializer.
        Return (Not Object.Equals(Me.mvertraulichkeitsstufeField, Nothing))
    End Function
    
    Public Overridable Function ShouldSerializelaufzeit() As Boolean
        Return (Not Object.Equals(Me.mlaufzeitField, Nothing))
    End Function
    
    Public Overridable Function ShouldSerializeanwendungsspezifischeErweiterung() As Boolean
        Return (Not Object.Equals(Me.manwendungsspezifischeErweiterungField, Nothing))
    End Function
    
    Public Overridable Function ShouldSerializexjustizfachspezifischeDaten() As Boolean
        Return (Not Object.Equals(Me.mxjustizfachspezifischeDatenField, Nothing))
    End Function
    
    Public Overridable Function ShouldSerializejustizinterneDaten() As Boolean
        Return (Not Object.Equals(Me.mjustizinterneDatenField, Nothing))
    End Function
    
    ''' <summary>
    ''' Builds the XML in memory. The serializer writes into a MemoryStream through an indenting
    ''' XmlWriter, the stream is rewound, and a StreamReader reads the bytes back as one string.
    ''' Members whose ShouldSerialize method returns False are absent from the result.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim result As String
        
        Dim reader As IO.StreamReader = Nothing
        Dim stream As IO.MemoryStream = Nothing
        Try
            stream = New IO.MemoryStream
            
            ' Create an XmlWriter with indented output.
            Dim settings = New XmlWriterSettings()
            ' Together with the two lines below this gives two-space indentation and puts each
            ' attribute on its own line, so the result is built for reading and is larger than
            ' compact output of the same object.
            settings.Indent = True
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = True
            Dim writer As XmlWriter = XmlWriter.Create(stream, settings)
            
            ' Serialize the current object into a xml document and store
            ' it into the MemoryStream
            SerializerXml.Serialize(writer, Me)
            
            ' Reset the stream to the start
            stream.Seek(0, IO.SeekOrigin.Begin)
            
            ' Only the rewind above lets this reader see the document; without it the stream sits
            ' at its end and ReadToEnd returns no text.
            reader = New IO.StreamReader(stream)
            
            ' Return the serialized object as xml document
            result = reader.ReadToEnd()
        Finally
            
            ' If available clear the stream and StreamReader
            If reader IsNot Nothing Then
                ' Disposing the StreamReader also closes the MemoryStream it wraps, so the
                ' stream's own Dispose below has no further effect. That Dispose still matters
                ' when the reader was never created, for example when serialization threw.
                reader.Dispose()
            End If
            If stream IsNot Nothing Then
                stream.Dispose()
            End If
        End Try
        
        ' Return the serialized object as xml document
        Return result
    End Function

    ''' <summary>
    ''' Does not throw for bad input. obj and exception are cleared first, so on failure the caller
    ''' gets obj = Nothing, the caught exception and False, and on success gets the object,
    ''' exception = Nothing and True. For example, malformed XML makes XmlSerializer throw
    ''' InvalidOperationException, which ends up in exception.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As TypeGDSTeilakte, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = TypeGDSTeilakte.Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Discards the reason for a failure; use the three-argument form when the caught exception is
    ''' needed.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As TypeGDSTeilakte) As Boolean
        Dim ex As Exception = Nothing
        Return Deserialize(input, obj, ex)
    End Function

    ''' <summary>
    ''' Parses the whole string through an XmlReader over a StringReader. If input is Nothing, the
    ''' StringReader constructor throws ArgumentNullException before any parsing starts, and the
    ''' Boolean overloads turn that into a False result.
    ''' </summary>
    Public Shared Function Deserialize(input As String) As TypeGDSTeilakte
        Dim value As TypeGDSTeilakte
        
        Dim reader As IO.StringReader = Nothing
        
        Try
            reader = New IO.StringReader(input)
            
            ' Use the XmlSerializer to create a duplicate object
            value = DirectCast(SerializerXml.Deserialize(XmlReader.Create(reader)), TypeGDSTeilakte)
        Finally
            
            ' If available clear the StringReader
            If reader IsNot Nothing Then
                ' Runs whether parsing succeeded or threw, so a failed parse still passes its
                ' exception on to the caller after the StringReader is released.
                reader.Dispose()
            End If
        End Try
        
        ' Return the deserialized object
        Return value
    End Function

    ''' <summary>
    ''' Reads from the stream's current position and leaves the stream open; the caller positions it
    ''' beforehand and disposes it afterwards.
    ''' </summary>
    Public Shared Function Deserialize(s As IO.Stream) As TypeGDSTeilakte
        Return DirectCast(SerializerXml.Deserialize(s), TypeGDSTeilakte)
    End Function

    ''' <summary>
    ''' Returns False and passes back the exception instead of throwing, for example for an invalid
    ''' path or a directory that does not exist.
    ''' </summary>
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

    ''' <summary>
    ''' Serializes before opening the file, so a serialization error leaves any existing file
    ''' untouched. FileInfo.CreateText creates the file or overwrites it, writing UTF-8 text.
    ''' </summary>
    Public Overridable Sub SaveToFile(fileName As String)
        Dim streamWriter As IO.StreamWriter = Nothing
        Try
            ' Serialize this object
            Dim xmlString As String = Serialize
            
            ' Save the serialized object to a *.xml file
            Dim xmlFile As New IO.FileInfo(fileName)
            streamWriter = xmlFile.CreateText
            ' WriteLine adds a line break after the XML, so the file is one newline longer than
            ' the string Serialize returned.
            streamWriter.WriteLine(xmlString)
            ' Close flushes the text to the file, and the Dispose in Finally then has no further
            ' effect; that Dispose still releases the writer if WriteLine threw.
            streamWriter.Close()
        Finally
            
            ' Release the acquired resources
            If streamWriter IsNot Nothing Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same rules as the Boolean form of Deserialize: obj is Nothing and exception is
    ''' set when the file is missing, cannot be read, or does not hold valid XML for this type.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeGDSTeilakte, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = TypeGDSTeilakte.LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Keeps only the success flag; use the three-argument overload to learn why loading failed.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeGDSTeilakte) As Boolean
        Dim ex As Exception = Nothing
        Return LoadFromFile(fileName, obj, ex)
    End Function

    ''' <summary>
    ''' Reads the whole file into memory and closes it before parsing, so the file handle is already
    ''' released while Deserialize(String) runs. FileMode.Open throws FileNotFoundException for a
    ''' missing file instead of creating one.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String) As TypeGDSTeilakte
        Dim streamReader As IO.StreamReader = Nothing
        Dim fileReadStream As IO.FileStream = Nothing
        Try
            
            ' Open the Xml file and deserialize it
            fileReadStream = New IO.FileStream(fileName, IO.FileMode.Open, IO.FileAccess.Read)
            ' StreamReader uses a byte order mark when one is present and otherwise reads UTF-8,
            ' which matches what SaveToFile writes.
            streamReader = New IO.StreamReader(fileReadStream)
            
            ' Read the result into a string and deserialize it
            Dim xmlString As String = streamReader.ReadToEnd
            streamReader.Close()
            fileReadStream.Close()
            ' Goes through the string overload, so a Nothing result or a parse exception comes
            ' back exactly as Deserialize(String) gives it.
            Return TypeGDSTeilakte.Deserialize(xmlString)
        Finally
            
            ' Release the currently acquired resources
            If fileReadStream IsNot Nothing Then
                ' The Close calls above have already released both objects; these calls only
                ' matter when reading threw before reaching them, and disposing again has no
                ' further effect.
                fileReadStream.Dispose()
            End If
            If streamReader IsNot Nothing Then
                streamReader.Dispose()
            End If
        End Try
    End Function
#End Region
End Class

''' <remarks/>
<Serializable(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Type.GDS.Xdomea.ZeitraumType", [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeGDSXdomeaZeitraumType
    
    ''' <summary>
    ''' A Date can never be Nothing, so the value alone cannot tell an unset end from the default
    ''' Date; this flag records whether ende was ever assigned.
    ''' </summary>
    Private _shouldSerializeende As Boolean
    
    ''' <summary>
    ''' Does the same for beginn; both flags start False, so a new span writes neither date.
    ''' </summary>
    Private _shouldSerializebeginn As Boolean
    
    ''' <summary>
    ''' The property carries DataType date, so only the date part is written; any time of day is
    ''' lost on a round trip through XML.
    ''' </summary>
    Private mbeginnField As Date
    
    Private mendeField As Date
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property beginn() As Date
        Get
            Return Me.mbeginnField
        End Get
        Set
            Me.mbeginnField = value
            ' The flag is raised on every assignment, including one the serializer makes while
            ' reading input that contains beginn. Assigning the default Date therefore still marks
            ' the element for output.
            Me._shouldSerializebeginn = true
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property ende() As Date
        Get
            Return Me.mendeField
        End Get
        Set
            Me.mendeField = value
            ' Independent of beginn. For example, assign only ende and Serialize writes an ende
            ' element but no beginn element; reading that XML back sets only the ende flag.
            Me._shouldSerializeende = true
        End Set
    End Property
    

#Region " Serialization tooling "
    ''' <summary>
    ''' Use a static serializer for a lower memory and cpu usage, thus
    ''' significantly improving performance.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                ' Bound to TypeGDSXdomeaZeitraumType alone; it serializes only this type and its
                ' members, separate from the serializers of the other classes here.
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeGDSXdomeaZeitraumType))
            End If
            Return _serializerXml
        End Get
    End Property
    Private Shared _serializerXml As XmlSerializer

    ''' <summary>
    ''' Flag to determine whether the property should be serialized or not.
    ''' </summary>
    Public Overridable Function ShouldSerializebeginn() As Boolean
        ' Returns the flag raised by the setter instead of testing the value, because a Date field
        ' always holds some date and a Nothing test could not tell unset from set.
        Return Me._shouldSerializebeginn
    End Function
    
    Public Overridable Function ShouldSerializeende() As Boolean
        Return Me._shouldSerializeende
    End Function
    
    ''' <summary>
    ''' Works the same way as in TypeGDSTeilakte; a span with neither date assigned yields XML with
    ''' no beginn or ende element.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim result As String
        
        Dim reader As IO.StreamReader = Nothing
        Dim stream As IO.MemoryStream = Nothing
        Try
            stream = New IO.MemoryStream
            
            ' Create an XmlWriter with indented output.
            Dim settings = New XmlWriterSettings()
            settings.Indent = True
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = True
            Dim writer As XmlWriter = XmlWriter.Create(stream, settings)
            
            ' Serialize the current object into a xml document and store
            ' it into the MemoryStream
            SerializerXml.Serialize(writer, Me)
            
            ' Reset the stream to the start
            stream.Seek(0, IO.SeekOrigin.Begin)
            
            reader = New IO.StreamReader(stream)
            
            ' Return the serialized object as xml document
            result = reader.ReadToEnd()
        Finally
            
            ' If available clear the stream and StreamReader
            If reader IsNot Nothing Then
                reader.Dispose()
            End If
            If stream IsNot Nothing Then
                stream.Dispose()
            End If
        End Try
        
        ' Return the serialized object as xml document
        Return result
    End Function

    ''' <summary>
    ''' Never throws. On failure obj is Nothing and exception holds the cause; on success exception
    ''' stays Nothing.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As TypeGDSXdomeaZeitraumType, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = TypeGDSXdomeaZeitraumType.Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(input As String, ByRef obj As TypeGDSXdomeaZeitraumType) As Boolean
        Dim ex As Exception = Nothing
        Return Deserialize(input, obj, ex)
    End Function

    ''' <summary>
    ''' A null input makes the StringReader constructor throw before parsing; the Boolean overloads
    ''' catch that along with every parse error.
    ''' </summary>
    Public Shared Function Deserialize(input As String) As TypeGDSXdomeaZeitraumType
        Dim value As TypeGDSXdomeaZeitraumType
        
        Dim reader As IO.StringReader = Nothing
        
        Try
            reader = New IO.StringReader(input)
            
            ' Use the XmlSerializer to create a duplicate object
            value = DirectCast(SerializerXml.Deserialize(XmlReader.Create(reader)), TypeGDSXdomeaZeitraumType)
        Finally
            
            ' If available clear the StringReader
            If reader IsNot Nothing Then
                reader.Dispose()
            End If
        End Try
        
        ' Return the deserialized object
        Return value
    End Function

    ''' <summary>
    ''' The caller owns the stream: it is read from where it stands and is not closed here.
    ''' </summary>
    Public Shared Function Deserialize(s As IO.Stream) As TypeGDSXdomeaZeitraumType
        Return DirectCast(SerializerXml.Deserialize(s), TypeGDSXdomeaZeitraumType)
    End Function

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

    ''' <summary>
    ''' The XML is built before the file is opened, so a failure while serializing does not truncate
    ''' an existing file of the same name.
    ''' </summary>
    Public Overridable Sub SaveToFile(fileName As String)
        Dim streamWriter As IO.StreamWriter = Nothing
        Try
            ' Serialize this object
            Dim xmlString As String = Serialize
            
            ' Save the serialized object to a *.xml file
            Dim xmlFile As New IO.FileInfo(fileName)
            streamWriter = xmlFile.CreateText
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            
            ' Release the acquired resources
            If streamWriter IsNot Nothing Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Clears obj and exception before trying, so stale values from an earlier call are never left
    ''' in the caller's variables.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeGDSXdomeaZeitraumType, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = TypeGDSXdomeaZeitraumType.LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeGDSXdomeaZeitraumType) As Boolean
        Dim ex As Exception = Nothing
        Return LoadFromFile(fileName, obj, ex)
    End Function

    ''' <summary>
    ''' Loads the full file text first and releases the file before handing the string to
    ''' Deserialize(String).
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String) As TypeGDSXdomeaZeitraumType
        Dim streamReader As IO.StreamReader = Nothing
        Dim fileReadStream As IO.FileStream = Nothing
        Try
            
            ' Open the Xml file and deserialize it
            fileReadStream = New IO.FileStream(fileName, IO.FileMode.Open, IO.FileAccess.Read)
            streamReader = New IO.StreamReader(fileReadStream)
            
            ' Read the result into a string and deserialize it
            Dim xmlString As String = streamReader.ReadToEnd
            streamReader.Close()
            fileReadStream.Close()
            Return TypeGDSXdomeaZeitraumType.Deserialize(xmlString)
        Finally
            
            ' Release the currently acquired resources
            If fileReadStream IsNot Nothing Then
                fileReadStream.Dispose()
            End If
            If streamReader IsNot Nothing Then
                streamReader.Dispose()
            End If
        End Try
    End Function
#End Region
End Class

''' <remarks/>
<Serializable(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeGDSTeilakteXjustizfachspezifischeDaten
    
    Private _shouldSerializeruecksendungEEBerforderlich As Boolean
    
    Private _shouldSerializeakteneinsicht As Boolean
    
    Private mteilaktentypField As CodeGDSTeilaktentyp
    
    Private manzeigenameField As String
    
    Private maktenzeichenField As TypeGDSAktenzeichen
    
    ''' <summary>
    ''' Each array item is written as its own repeated person element with no wrapping element
    ''' around them; a Nothing array writes no person elements.
    ''' </summary>
    Private mpersonField() As TypeGDSRefBeteiligtennummer
    
    ''' <summary>
    ''' Starts as False; ShouldSerializeakteneinsicht decides when it is written.
    ''' </summary>
    Private makteneinsichtField As Boolean = False
    
    Private mletztePaginierungProTeilakteField As String
    
    Private minhaltField As TypeGDSTeilakteXjustizfachspezifischeDatenInhalt
    
    ''' <summary>
    ''' Starts as True. Its element is named ruecksendungEEB.erforderlich, so the XmlElement
    ''' attribute on the property maps the dotted name onto this member.
    ''' </summary>
    Private mruecksendungEEBerforderlichField As Boolean = True
    
    '''<remarks/>
    Public Property teilaktentyp() As CodeGDSTeilaktentyp
        Get
            Return Me.mteilaktentypField
        End Get
        Set
            Me.mteilaktentypField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property anzeigename() As String
        Get
            Return Me.manzeigenameField
        End Get
        Set
            Me.manzeigenameField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property aktenzeichen() As TypeGDSAktenzeichen
        Get
            Return Me.maktenzeichenField
        End Get
        Set
            Me.maktenzeichenField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("person")>  _
    Public Property person() As TypeGDSRefBeteiligtennummer()
        Get
            Return Me.mpersonField
        End Get
        Set
            Me.mpersonField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property akteneinsicht() As Boolean
        Get
            Return Me.makteneinsichtField
        End Get
        Set
            Me.makteneinsichtField = value
            ' Also raises the flag declared above; whether the element is written is decided by
            ' ShouldSerializeakteneinsicht below, which tests the field itself.
            Me._shouldSerializeakteneinsicht = true
        End Set
    End Property
    
    '''<remarks/>
    Public Property letztePaginierungProTeilakte() As String
        Get
            Return Me.mletztePaginierungProTeilakteField
        End Get
        Set
            Me.mletztePaginierungProTeilakteField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property inhalt() As TypeGDSTeilakteXjustizfachspezifischeDatenInhalt
        Get
            Return Me.minhaltField
        End Get
        Set
            Me.minhaltField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("ruecksendungEEB.erforderlich")>  _
    Public Property ruecksendungEEBerforderlich() As Boolean
        Get
            Return Me.mruecksendungEEBerforderlichField
        End Get
        Set
            Me.mruecksendungEEBerforderlichField = value
            Me._shouldSerializeruecksendungEEBerforderlich = true
        End Set
    End Property
    

#Region " Serialization tooling "
    ''' <summary>
    ''' Use a static serializer for a lower memory and cpu usage, thus
    ''' significantly improving performance.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                ' Bound to TypeGDSTeilakteXjustizfachspezifischeDaten, which is marked as an
                ' anonymous schema type, so this class has no named type of its own in the XML
                ' schema.
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeGDSTeilakteXjustizfachspezifischeDaten))
            End If
            Return _serializerXml
        End Get
    End Property
    Private Shared _serializerXml As XmlSerializer

    ''' <summary>
    ''' Flag to determine whether the property should be serialized or not.
    ''' </summary>
    Public Overridable Function ShouldSerializeakteneinsicht() As Boolean
        ' The Boolean is boxed for Object.Equals, and a boxed value is never Nothing, so this
        ' returns True for every instance. The akteneinsicht element is therefore always written,
        ' as false when the property was never set.
        Return (Not Object.Equals(Me.makteneinsichtField, Nothing))
    End Function
    
    Public Overridable Function ShouldSerializeruecksendungEEBerforderlich() As Boolean
        ' Always True for the same reason; together with the True initializer, an untouched
        ' instance writes ruecksendungEEB.erforderlich as true.
        Return (Not Object.Equals(Me.mruecksendungEEBerforderlichField, Nothing))
    End Function
    
    Public Overridable Function ShouldSerializeteilaktentyp() As Boolean
        ' True unless the field holds Nothing; the same null test applies to aktenzeichen and
        ' inhalt below.
        Return (Not Object.Equals(Me.mteilaktentypField, Nothing))
    End Function
    
    Public Overridable Function ShouldSerializeaktenzeichen() As Boolean
        Return (Not Object.Equals(Me.maktenzeichenField, Nothing))
    End Function
    
    Public Overridable Function ShouldSerializeinhalt() As Boolean
        Return (Not Object.Equals(Me.minhaltField, Nothing))
    End Function
    
    Public Overridable Function ShouldSerializeanzeigename() As Boolean
        ' Nothing and zero-length text both leave the element out. On reading, a missing element
        ' leaves the property at Nothing, so an empty anzeigename comes back as Nothing after a
        ' round trip.
        Return Not String.IsNullOrEmpty(Me.anzeigename)
    End Function
    
    Public Overridable Function ShouldSerializeletztePaginierungProTeilakte() As Boolean
        ' Uses the same rule: Nothing and zero-length text both mean no
        ' letztePaginierungProTeilakte element.
        Return Not String.IsNullOrEmpty(Me.letztePaginierungProTeilakte)
    End Function
    
    ''' <summary>
    ''' Uses the same in-memory path as the other Serialize methods; the ShouldSerialize rules above
    ''' decide which of the nine members appear in the text.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim result As String
        
        Dim reader As IO.StreamReader = Nothing
        Dim stream As IO.MemoryStream = Nothing
        Try
            stream = New IO.MemoryStream
            
            ' Create an XmlWriter with indented output.
            Dim settings = New XmlWriterSettings()
            settings.Indent = True
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = True
            Dim writer As XmlWriter = XmlWriter.Create(stream, settings)
            
            ' Serialize the current object into a xml document and store
            ' it into the MemoryStream
            SerializerXml.Serialize(writer, Me)
            
            ' Reset the stream to the start
            stream.Seek(0, IO.SeekOrigin.Begin)
            
            reader = New IO.StreamReader(stream)
            
            ' Return the serialized object as xml document
            result = reader.ReadToEnd()
        Finally
            
            ' If available clear the stream and StreamReader
            If reader IsNot Nothing Then
                reader.Dispose()
            End If
            If stream IsNot Nothing Then
                stream.Dispose()
            End If
        End Try
        
        ' Return the serialized object as xml document
        Return result
    End Function

    ''' <summary>
    ''' Reports failure through False and the ByRef exception; obj is Nothing whenever False is
    ''' returned.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As TypeGDSTeilakteXjustizfachspezifischeDaten, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = TypeGDSTeilakteXjustizfachspezifischeDaten.Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(input As String, ByRef obj As TypeGDSTeilakteXjustizfachspezifischeDaten) As Boolean
        Dim ex As Exception = Nothing
        Return Deserialize(input, obj, ex)
    End Function

    ''' <summary>
    ''' Parses through a StringReader that is released in Finally whether or not the parse succeeds.
    ''' </summary>
    Public Shared Function Deserialize(input As String) As TypeGDSTeilakteXjustizfachspezifischeDaten
        Dim value As TypeGDSTeilakteXjustizfachspezifischeDaten
        
        Dim reader As IO.StringReader = Nothing
        
        Try
            reader = New IO.StringReader(input)
            
            ' Use the XmlSerializer to create a duplicate object
            value = DirectCast(SerializerXml.Deserialize(XmlReader.Create(reader)), TypeGDSTeilakteXjustizfachspezifischeDaten)
        Finally
            
            ' If available clear the StringReader
            If reader IsNot Nothing Then
                reader.Dispose()
            End If
        End Try
        
        ' Return the deserialized object
        Return value
    End Function

    ''' <summary>
    ''' The caller positions the stream before the call and closes it afterwards; this method does
    ''' neither.
    ''' </summary>
    Public Shared Function Deserialize(s As IO.Stream) As TypeGDSTeilakteXjustizfachspezifischeDaten
        Return DirectCast(SerializerXml.Deserialize(s), TypeGDSTeilakteXjustizfachspezifischeDaten)
    End Function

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

    ''' <summary>
    ''' Serialization runs before the file is created, so if it throws, an existing file with this
    ''' name is left unchanged.
    ''' </summary>
    Public Overridable Sub SaveToFile(fileName As String)
        Dim streamWriter As IO.StreamWriter = Nothing
        Try
            ' Serialize this object
            Dim xmlString As String = Serialize
            
            ' Save the serialized object to a *.xml file
            Dim xmlFile As New IO.FileInfo(fileName)
            streamWriter = xmlFile.CreateText
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            
            ' Release the acquired resources
            If streamWriter IsNot Nothing Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Catches every exception from opening, reading or parsing, and hands it back instead of
    ''' throwing.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeGDSTeilakteXjustizfachspezifischeDaten, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = TypeGDSTeilakteXjustizfachspezifischeDaten.LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeGDSTeilakteXjustizfachspezifischeDaten) As Boolean
        Dim ex As Exception = Nothing
        Return LoadFromFile(fileName, obj, ex)
    End Function

    ''' <summary>
    ''' Reads the whole file as text and closes it before parsing, then hands the text to
    ''' Deserialize(String).
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String) As TypeGDSTeilakteXjustizfachspezifischeDaten
        Dim streamReader As IO.StreamReader = Nothing
        Dim fileReadStream As IO.FileStream = Nothing
        Try
            
            ' Open the Xml file and deserialize it
            fileReadStream = New IO.FileStream(fileName, IO.FileMode.Open, IO.FileAccess.Read)
            streamReader = New IO.StreamReader(fileReadStream)
            
            ' Read the result into a string and deserialize it
            Dim xmlString As String = streamReader.ReadToEnd
            streamReader.Close()
            fileReadStream.Close()
            Return TypeGDSTeilakteXjustizfachspezifischeDaten.Deserialize(xmlString)
        Finally
            
            ' Release the currently acquired resources
            If fileReadStream IsNot Nothing Then
                fileReadStream.Dispose()
            End If
            If streamReader IsNot Nothing Then
                streamReader.Dispose()
            End If
        End Try
    End Function
#End Region
End Class

''' <remarks/>
<Serializable(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Type.GDS.Aktenzeichen", [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeGDSAktenzeichen
    
    ''' <summary>
    ''' Its element is named az.art; the XmlElement attribute on the property maps that dotted name
    ''' onto this member, as it does for auswahl_az.vergebendeStation below.
    ''' </summary>
    Private mazartField As CodeGDSAktenzeichenart
    
    Private mauswahl_azvergebendeStationField As TypeGDSBehoerde
    
    Private mauswahl_aktenzeichenField As TypeGDSAktenzeichenAuswahl_aktenzeichen
    
    Private msammelvorgangsnummerField As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("az.art")>  _
    Public Property azart() As CodeGDSAktenzeichenart
        Get
            Return Me.mazartField
        End Get
        Set
            Me.mazartField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("auswahl_az.vergebendeStation")>  _
    Public Property auswahl_azvergebendeStation() As TypeGDSBehoerde
        Get
            Return Me.mauswahl_azvergebendeStationField
        End Get
        Set
            Me.mauswahl_azvergebendeStationField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property auswahl_aktenzeichen() As TypeGDSAktenzeichenAuswahl_aktenzeichen
        Get
            Return Me.mauswahl_aktenzeichenField
        End Get
        Set
            Me.mauswahl_aktenzeichenField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property sammelvorgangsnummer() As String
        Get
            Return Me.msammelvorgangsnummerField
        End Get
        Set
            Me.msammelvorgangsnummerField = value
        End Set
    End Property
    

#Region " Serialization tooling "
    ''' <summary>
    ''' Use a static serializer for a lower memory and cpu usage, thus
    ''' significantly improving performance.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                ' Built on first use for TypeGDSAktenzeichen and reused by every later call on
                ' this class.
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeGDSAktenzeichen))
            End If
            Return _serializerXml
        End Get
    End Property
    Private Shared _serializerXml As XmlSerializer

    ''' <summary>
    ''' Flag to determine whether the property should be serialized or not.
    ''' </summary>
    Public Overridable Function ShouldSerializeazart() As Boolean
        ' The field is left out of the XML while it holds Nothing; the same test covers the two
        ' members after it.
        Return (Not Object.Equals(Me.mazartField, Nothing))
    End Function
    
    Public Overridable Function ShouldSerializeauswahl_azvergebendeStation() As Boolean
        Return (Not Object.Equals(Me.mauswahl_azvergebendeStationField, Nothing))
    End Function
    
    Public Overridable Function ShouldSerializeauswahl_aktenzeichen() As Boolean
        Return (Not Object.Equals(Me.mauswahl_aktenzeichenField, Nothing))
    End Function
    
    Public Overridable Function ShouldSerializesammelvorgangsnummer() As Boolean
        ' Zero-length text counts the same as Nothing, so setting sammelvorgangsnummer to a
        ' zero-length string writes no element, and reading that XML back leaves the property at
        ' Nothing.
        Return Not String.IsNullOrEmpty(Me.sammelvorgangsnummer)
    End Function
    
    ''' <summary>
    ''' Writes indented XML into memory, rewinds, and reads the bytes back as a string, like the
    ''' other Serialize methods in this file.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim result As String
        
        Dim reader As IO.StreamReader = Nothing
        Dim stream As IO.MemoryStream = Nothing
        Try
            stream = New IO.MemoryStream
            
            ' Create an XmlWriter with indented output.
            Dim settings = New XmlWriterSettings()
            settings.Indent = True
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = True
            Dim writer As XmlWriter = XmlWriter.Create(stream, settings)
            
            ' Serialize the current object into a xml document and store
            ' it into the MemoryStream
            SerializerXml.Serialize(writer, Me)
            
            ' Reset the stream to the start
            stream.Seek(0, IO.SeekOrigin.Begin)
            
            reader = New IO.StreamReader(stream)
            
            ' Return the serialized object as xml document
            result = reader.ReadToEnd()
        Finally
            
            ' If available clear the stream and StreamReader
            If reader IsNot Nothing Then
                reader.Dispose()
            End If
            If stream IsNot Nothing Then
                stream.Dispose()
            End If
        End Try
        
        ' Return the serialized object as xml document
        Return result
    End Function

    ''' <summary>
    ''' Clears both ByRef outputs first, then returns True with the object, or False with the caught
    ''' exception.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As TypeGDSAktenzeichen, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = TypeGDSAktenzeichen.Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(input As String, ByRef obj As TypeGDSAktenzeichen) As Boolean
        Dim ex As Exception = Nothing
        Return Deserialize(input, obj, ex)
    End Function

    ''' <summary>
    ''' Wraps the input in a StringReader and an XmlReader; if input is Nothing, the StringReader
    ''' constructor throws ArgumentNullException before any parsing.
    ''' </summary>
    Public Shared Function Deserialize(input As String) As TypeGDSAktenzeichen
        Dim value As TypeGDSAktenzeichen
        
        Dim reader As IO.StringReader = Nothing
        
        Try
            reader = New IO.StringReader(input)
            
            ' Use the XmlSerializer to create a duplicate object
            value = DirectCast(SerializerXml.Deserialize(XmlReader.Create(reader)), TypeGDSAktenzeichen)
        Finally
            
            ' If available clear the StringReader
            If reader IsNot Nothing Then
                reader.Dispose()
            End If
        End Try
        
        ' Return the deserialized object
        Return value
    End Function

    ''' <summary>
    ''' Reads from the stream's current position; the caller keeps ownership and closes the stream.
    ''' </summary>
    Public Shared Function Deserialize(s As IO.Stream) As TypeGDSAktenzeichen
        Return DirectCast(SerializerXml.Deserialize(s), TypeGDSAktenzeichen)
    End Function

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

    ''' <summary>
    ''' Builds the XML string first and only then creates or overwrites the file, adding a trailing
    ''' line break after the XML.
    ''' </summary>
    Public Overridable Sub SaveToFile(fileName As String)
        Dim streamWriter As IO.StreamWriter = Nothing
        Try
            ' Serialize this object
            Dim xmlString As String = Serialize
            
            ' Save the serialized object to a *.xml file
            Dim xmlFile As New IO.FileInfo(fileName)
            streamWriter = xmlFile.CreateText
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            
            ' Release the acquired resources
            If streamWriter IsNot Nothing Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Returns False with the exception for a missing file, a read error or XML that does not match
    ''' this type; obj is Nothing in that case.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeGDSAktenzeichen, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = TypeGDSAktenzeichen.LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeGDSAktenzeichen) As Boolean
        Dim ex As Exception = Nothing
        Return LoadFromFile(fileName, obj, ex)
    End Function

    ''' <summary>
    ''' FileMode.Open requires the file to exist; the text is read fully and the file closed before
    ''' Deserialize(String) parses it.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String) As TypeGDSAktenzeichen
        Dim streamReader As IO.StreamReader = Nothing
        Dim fileReadStream As IO.FileStream = Nothing
        Try
            
            ' Open the Xml file and deserialize it
            fileReadStream = New IO.FileStream(fileName, IO.FileMode.Open, IO.FileAccess.Read)
            streamReader = New IO.StreamReader(fileReadStream)
            
            ' Read the result into a string and deserialize it
            Dim xmlString As String = streamReader.ReadToEnd
            streamReader.Close()
            fileReadStream.Close()
            Return TypeGDSAktenzeichen.Deserialize(xmlString)
        Finally
            
            ' Release the currently acquired resources
            If fileReadStream IsNot Nothing Then
                fileReadStream.Dispose()
            End If
            If streamReader IsNot Nothing Then
                streamReader.Dispose()
            End If
        End Try
    End Function
#End Region
End Class
