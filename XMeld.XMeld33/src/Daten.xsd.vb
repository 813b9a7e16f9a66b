' Maps five classes to XML elements in the xmeld33 namespace and converts each between object,
' indented XML text and file. Each class keeps one shared XmlSerializer, built on first use,
' through which its Serialize and Deserialize methods run. The file methods are layered on the
' string methods: saving serializes first and then writes the text, and loading reads the whole
' file and then deserializes it. The Boolean-returning overloads wrap the throwing ones and hand
' any caught exception back through a ByRef argument. XmlSerializer finds the ShouldSerialize
' methods by name and asks them which elements to write.
Imports GVDaten.GV
Imports GVDaten.Personen

''' <remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.SerializableAttribute(), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.osci.de/xmeld33", _
 TypeName:="type.Optionsdeutscher")> _
Public Class typeOptionsdeutscher

#Region "Fields"

    Private _shouldSerializeoptionsdeutscher As Boolean

    ''' <summary>
    ''' Starts as True, so a new instance serializes optionsdeutscher as true. Deserializing XML
    ''' that lacks the element also leaves it True, because the serializer only assigns elements it
    ''' finds.
    ''' </summary>
    Private moptionsdeutscher As Boolean = True

    ''' <summary>
    ''' One serializer for the class, shared by every instance and by the static Deserialize
    ''' overloads; the SerializerXml getter fills it.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

#End Region ' Fields

#Region "Properties"

    ''' <remarks/>
    Public Property optionsdeutscher() As Boolean
        Get
            Return moptionsdeutscher
        End Get
        Set(value As Boolean)
            Me.moptionsdeutscher = value
            ' Any assignment sets the flag, including the one XmlSerializer makes while
            ' deserializing an optionsdeutscher element.
            _shouldSerializeoptionsdeutscher = True
        End Set
    End Property

    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            ' Building a serializer is costly, so it is done only on the first Serialize or
            ' Deserialize call and then reused. The check takes no lock, so threads racing on the
            ' first call may each build one, and the last assignment is kept.
            If (_serializerXml Is Nothing) Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typeOptionsdeutscher))
            End If
            Return _serializerXml
        End Get
    End Property

#End Region ' Properties

#Region "Methods"

    ''' <summary>
    ''' Object.Equals receives a boxed Boolean and a null reference, which are never equal. The
    ''' result is True for both True and False, so the element is written whatever its value.
    ''' </summary>
    Public Overridable Function ShouldSerializeoptionsdeutscher() As Boolean
        Return Not Object.Equals(moptionsdeutscher, Nothing)
    End Function

#Region "Serialize/Deserialize"

    ''' <summary>
    ''' Serializes current typeOptionsdeutscher object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        Dim preturnValue As String = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Dim ms As System.IO.MemoryStream = Nothing

        Try
            ' The XML goes to memory first so it can be read back as one string.
            ms = New System.IO.MemoryStream()
            Dim xws As New System.Xml.XmlWriterSettings()
            ' Two-space indentation, with each attribute on its own line. The namespace
            ' declarations XmlSerializer adds to the root element therefore appear one per line.
            xws.Indent = True
            xws.IndentChars = "  "
            xws.NewLineOnAttributes = True
            ' The default settings keep the XML declaration and use UTF-8, so the returned text
            ' starts with an xml declaration naming utf-8.
            Dim xw As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, xws)
            SerializerXml.Serialize(xw, Me)
            ' The writer leaves the stream positioned at its end; without rewinding, ReadToEnd
            ' would return an empty string.
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            ' StreamReader detects the byte-order mark written by the UTF-8 writer and strips it,
            ' so the string starts at the declaration.
            sr = New System.IO.StreamReader(ms)
            preturnValue = sr.ReadToEnd()
        Finally
            ' Disposing the reader also closes the memory stream, and the later Dispose of ms is
            ' then a harmless repeat.
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
            If ms IsNot Nothing Then
                ms.Dispose()
            End If
        End Try

        Return preturnValue
    End Function

    ''' <summary>
    ''' Deserializes workflow markup into an typeOptionsdeutscher object
    ''' </summary>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output typeOptionsdeutscher object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(input As String, ByRef obj As typeOptionsdeutscher, ByRef exception As System.Exception) As Boolean
        ' Both outputs are cleared before the attempt, so after a failure obj is Nothing rather
        ' than whatever the caller passed in.
        exception = Nothing
        obj = Nothing
        Try
            obj = Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same as the three-argument form, but the exception is discarded and the caller learns only
    ''' True or False.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As typeOptionsdeutscher) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(input As String) As typeOptionsdeutscher
        Dim sr As System.IO.StringReader = Nothing
        Try
            ' A Nothing input throws ArgumentNullException from StringReader. An empty string gets
            ' past this point and fails inside the serializer as a document without a root
            ' element.
            sr = New System.IO.StringReader(input)
            ' XmlSerializer reports parse and mapping errors as InvalidOperationException, with
            ' the underlying XmlException as its inner exception.
            Return DirectCast(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)),  _
                      typeOptionsdeutscher)
        Finally
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Reads from the stream's current position and does not close it; the caller owns s and must
    ''' dispose it.
    ''' </summary>
    Public Shared Function Deserialize(s As System.IO.Stream) As typeOptionsdeutscher
        Return DirectCast(SerializerXml.Deserialize(s), typeOptionsdeutscher)
    End Function

#End Region ' Serialize/Deserialize

#Region "Save/Load from File"

    ''' <summary>
    '''  Saves current typeOptionsdeutscher object into file
    ''' </summary>
    ''' <param name="fileName">full name of the file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can save object; otherwise, false</returns>
    Public Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
        ' Same try pattern as Deserialize: True after a complete write, otherwise False with the
        ' caught exception.
        exception = Nothing
        Try
            Me.SaveToFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function

    Public Overridable Sub SaveToFile(fileName As String)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try
            ' The text is produced before the file is opened, so if serialization throws, an
            ' existing file is left untouched.
            Dim Serialize As String = Me.Serialize()

            Dim fi As System.IO.FileInfo = New System.IO.FileInfo(fileName)

            ' CreateText creates the file, or truncates an existing one, and writes UTF-8. A
            ' missing directory surfaces as DirectoryNotFoundException.
            streamWriter = fi.CreateText()
            ' WriteLine adds a line break after the root element; XML allows trailing whitespace
            ' there, so LoadFromFile still parses the file.
            streamWriter.WriteLine(Serialize)
            ' Close flushes the text to disk. The Dispose in Finally repeats it harmlessly, and on
            ' its own covers the case where WriteLine throws.
            streamWriter.Close()
        Finally
            If streamWriter IsNot Nothing Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    '''  Load typeOptionsdeutscher object from file
    ''' </summary>
    ''' <param name="fileName">full name of the file</param>
    ''' <param name="obj">Output typeOptionsdeutscher object</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can load the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As typeOptionsdeutscher, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing

        Try
            obj = LoadFromFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As typeOptionsdeutscher) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(fileName As String) As typeOptionsdeutscher
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            ' FileMode.Open requires the file to exist, so a missing file throws
            ' FileNotFoundException, which the Boolean overloads turn into False.
            file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(file)
            ' The whole file is read into memory; StreamReader honours a byte-order mark and
            ' otherwise decodes UTF-8, which matches what SaveToFile writes.
            Dim xmlString As String = sr.ReadToEnd()
            ' Both are closed before parsing, so the file handle is released while Deserialize
            ' runs. Finally disposes whichever exists if reading threw earlier.
            sr.Close()

            file.Close()

            ' Parsing goes through the string overload, so errors are the same as for
            ' Deserialize(input).
            Return Deserialize(xmlString)
        Finally
            If file IsNot Nothing Then
                file.Dispose()
            End If
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function

#End Region ' Save/Load from File

#End Region ' Methods

End Class

''' <remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.SerializableAttribute(), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, _
 [Namespace]:="http://www.osci.de/xmeld33")> _
Public Class typeFreieSucheAuswahldatenGeburtGeburtsortstaat

#Region "Fields"

    Private _shouldSerializeItem As Boolean

    ''' <summary>
    ''' Holds either a CodeGebiet or a Boolean. Which element name is written depends on the runtime
    ''' type stored here.
    ''' </summary>
    Private mitem As Object

    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

#End Region ' Fields

#Region "Properties"

    ''' <remarks/>
    <System.Xml.Serialization.XmlElementAttribute("geburtsortstaat", GetType(CodeGebiet)),
     System.Xml.Serialization.XmlElementAttribute("keineAngabe", GetType(Boolean))>
    Public Property Item() As Object
        Get
            Return Me.mitem
        End Get
        Set(value As Object)
            ' A CodeGebiet makes the next Serialize write a geburtsortstaat element, and a Boolean
            ' writes keineAngabe. No element name is mapped for any other type, so XmlSerializer
            ' cannot write one.
            Me.mitem = value
            _shouldSerializeItem = True
        End Set
    End Property

    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                ' The serializer built here reads the two element choices on Item, so
                ' deserializing either geburtsortstaat or keineAngabe fills Item with the matching
                ' type.
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typeFreieSucheAuswahldatenGeburtGeburtsortstaat))
            End If
            Return _serializerXml
        End Get
    End Property

#End Region ' Properties

#Region "Methods"

    ''' <summary>
    ''' Item is a reference, so Nothing means no choice was made and neither element is written. A
    ''' stored False is not Nothing and is still written as keineAngabe with value false.
    ''' </summary>
    Public Overridable Function ShouldSerializeItem() As Boolean
        Return Not Object.Equals(mitem, Nothing)
    End Function

#Region "Serialize/Deserialize"

    ''' <summary>
    ''' Serializes current typeFreieSucheAuswahldatenGeburtGeburtsortstaat object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        Dim preturnValue As String = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Dim ms As System.IO.MemoryStream = Nothing

        Try
            ms = New System.IO.MemoryStream()
            Dim xws As New System.Xml.XmlWriterSettings()
            xws.Indent = True
            xws.IndentChars = "  "
            xws.NewLineOnAttributes = True
            Dim xw As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, xws)
            ' With Item set to True, the body holds a single keineAngabe element containing true;
            ' with a CodeGebiet, it holds a geburtsortstaat element instead.
            SerializerXml.Serialize(xw, Me)
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            sr = New System.IO.StreamReader(ms)
            preturnValue = sr.ReadToEnd()
        Finally
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
            If ms IsNot Nothing Then
                ms.Dispose()
            End If
        End Try

        Return preturnValue
    End Function

    ''' <summary>
    ''' Deserializes workflow markup into an typeFreieSucheAuswahldatenGeburtGeburtsortstaat object
    ''' </summary>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output typeFreieSucheAuswahldatenGeburtGeburtsortstaat object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(input As String, ByRef obj As typeFreieSucheAuswahldatenGeburtGeburtsortstaat, ByRef exception As System.Exception) As Boolean
        ' Resetting first means a caller that reuses obj across calls cannot mistake an earlier
        ' result for this one after a failure.
        exception = Nothing
        obj = Nothing
        Try
            ' Delegates to the throwing string overload, so every error path it has ends in the
            ' Catch below.
            obj = Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Convenience form for callers that only need success or failure.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As typeFreieSucheAuswahldatenGeburtGeburtsortstaat) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(input As String) As typeFreieSucheAuswahldatenGeburtGeburtsortstaat
        Dim sr As System.IO.StringReader = Nothing
        Try
            ' The input must be a complete document whose root matches this class's mapping; a
            ' fragment holding only the inner element fails.
            sr = New System.IO.StringReader(input)
            Return DirectCast(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)),  _
                      typeFreieSucheAuswahldatenGeburtGeburtsortstaat)
        Finally
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Leaves the stream open; reading starts at its current position, so callers reusing a stream
    ''' must rewind it first.
    ''' </summary>
    Public Shared Function Deserialize(s As System.IO.Stream) As typeFreieSucheAuswahldatenGeburtGeburtsortstaat
        Return DirectCast(SerializerXml.Deserialize(s), typeFreieSucheAuswahldatenGeburtGeburtsortstaat)
    End Function

#End Region ' Serialize/Deserialize

#Region "Save/Load from File"

    ''' <summary>
    '''  Saves current typeFreieSucheAuswahldatenGeburtGeburtsortstaat object into file
    ''' </summary>
    ''' <param name="fileName">full name of the file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can save object; otherwise, false</returns>
    Public Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            ' Any failure from the file or from Serialize lands in the Catch and comes back as
            ' False.
            Me.SaveToFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function

    Public Overridable Sub SaveToFile(fileName As String)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try
            ' The local named Serialize shadows the method only inside this block, and the right
            ' side calls the method via Me.
            Dim Serialize As String = Me.Serialize()

            Dim fi As System.IO.FileInfo = New System.IO.FileInfo(fileName)

            ' An existing file is overwritten without a prompt; read-only files or missing
            ' permissions throw here.
            streamWriter = fi.CreateText()
            streamWriter.WriteLine(Serialize)
            streamWriter.Close()
        Finally
            If streamWriter IsNot Nothing Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    '''  Load typeFreieSucheAuswahldatenGeburtGeburtsortstaat object from file
    ''' </summary>
    ''' <param name="fileName">full name of the file</param>
    ''' <param name="obj">Output typeFreieSucheAuswahldatenGeburtGeburtsortstaat object</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can load the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As typeFreieSucheAuswahldatenGeburtGeburtsortstaat, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing

        Try
            ' obj stays Nothing whenever reading or parsing fails.
            obj = LoadFromFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Drops the exception and returns only whether the load succeeded.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As typeFreieSucheAuswahldatenGeburtGeburtsortstaat) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(fileName As String) As typeFreieSucheAuswahldatenGeburtGeburtsortstaat
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            ' The file is opened read-only; other processes may still open it for reading while it
            ' is loaded.
            file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()

            file.Close()

            ' Parsing starts only after the file is closed, so a parse error does not keep the
            ' file locked.
            Return Deserialize(xmlString)
        Finally
            If file IsNot Nothing Then
                file.Dispose()
            End If
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function

#End Region ' Save/Load from File
#End Region ' Methods

End Class

''' <remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>
<System.SerializableAttribute()>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.osci.de/xmeld33", TypeName:="type.FreieSuche.Auswahldaten.Geburtszeitraum")>
<System.ComponentModel.DesignerCategoryAttribute("code")>
Public Class typeFreieSucheAuswahldatenGeburtszeitraum

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("geburtsdatum.von", DataType:="date")>
    Public Property geburtsdatumvon() As Date
        Get
            Return Me.mgeburtsdatumvon
        End Get
        Set(value As Date)
            ' Maps to element geburtsdatum.von with type xs:date, so only the date part is
            ' written, such as 1980-05-17. Any time of day stored in the value is dropped.
            Me.mgeburtsdatumvon = value
            Me._shouldSerializegeburtsdatumvon = True
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("geburtsdatum.bis", DataType:="date")>
    Public Property geburtsdatumbis() As Date
        Get
            Return Me.mgeburtsdatumbis
        End Get
        Set(value As Date)
            ' Written as geburtsdatum.bis in the same xs:date form; a time part is lost on a save
            ' and load round trip.
            Me.mgeburtsdatumbis = value
            Me._shouldSerializegeburtsdatumbis = True
        End Set
    End Property

    Public Overridable Function ShouldSerializegeburtsdatumvon() As Boolean
        ' Object.Equals compares a boxed Date with a null reference, so this returns True. An
        ' unset lower bound is emitted as 0001-01-01, the Date default.
        Return Not Object.Equals(Me.mgeburtsdatumvon, Nothing)
    End Function

    Public Overridable Function ShouldSerializegeburtsdatumbis() As Boolean
        ' The bis bound follows the same rule, so every serialized range carries both end
        ' elements, whichever setters ran.
        Return Not Object.Equals(Me.mgeburtsdatumbis, Nothing)
    End Function

#Region "Fields"

    Private _shouldSerializegeburtsdatumbis As Boolean

    Private _shouldSerializegeburtsdatumvon As Boolean

    ''' <summary>
    ''' Both start at Date.MinValue until a setter runs or deserialization assigns them.
    ''' </summary>
    Private mgeburtsdatumvon As Date
    Private mgeburtsdatumbis As Date

    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

#End Region ' Fields

#Region "Properties"

    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                ' Built once for the class and reused for every later call.
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typeFreieSucheAuswahldatenGeburtszeitraum))
            End If
            Return _serializerXml
        End Get
    End Property

#End Region ' Properties

#Region "Methods"

#Region "Serialize/Deserialize"

    ''' <summary>
    ''' Serializes current typeFreieSucheAuswahldatenGeburtszeitraum object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        Dim preturnValue As String = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Dim ms As System.IO.MemoryStream = Nothing

        Try
            ms = New System.IO.MemoryStream()
            Dim xws As New System.Xml.XmlWriterSettings()
            xws.Indent = True
            xws.IndentChars = "  "
            xws.NewLineOnAttributes = True
            Dim xw As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, xws)
            ' A fresh instance serializes to a root holding geburtsdatum.von and geburtsdatum.bis,
            ' both with 0001-01-01.
            SerializerXml.Serialize(xw, Me)
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            sr = New System.IO.StreamReader(ms)
            preturnValue = sr.ReadToEnd()
        Finally
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
            If ms IsNot Nothing Then
                ms.Dispose()
            End If
        End Try

        Return preturnValue
    End Function

    ''' <summary>
    ''' Deserializes workflow markup into an typeFreieSucheAuswahldatenGeburtszeitraum object
    ''' </summary>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output typeFreieSucheAuswahldatenGeburtszeitraum object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(input As String, ByRef obj As typeFreieSucheAuswahldatenGeburtszeitraum, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' Any failure ends in the Catch below, including date text the xs:date mapping cannot
            ' parse.
            obj = Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(input As String, ByRef obj As typeFreieSucheAuswahldatenGeburtszeitraum) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(input As String) As typeFreieSucheAuswahldatenGeburtszeitraum
        Dim sr As System.IO.StringReader = Nothing
        Try
            sr = New System.IO.StringReader(input)
            ' Date elements must carry xs:date text such as 1980-05-17. Elements absent from the
            ' input leave the matching field at Date.MinValue.
            Return DirectCast(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)),  _
                      typeFreieSucheAuswahldatenGeburtszeitraum)
        Finally
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function

    Public Shared Function Deserialize(s As System.IO.Stream) As typeFreieSucheAuswahldatenGeburtszeitraum
        ' The stream is neither rewound nor closed here; the caller handles both.
        Return DirectCast(SerializerXml.Deserialize(s), typeFreieSucheAuswahldatenGeburtszeitraum)
    End Function

#End Region ' Serialize/Deserialize

#Region "Save/Load from File"

    ''' <summary>
    '''  Saves current typeFreieSucheAuswahldatenGeburtszeitraum object into file
    ''' </summary>
    ''' <param name="fileName">full name of the file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can save object; otherwise, false</returns>
    Public Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            ' Wraps the throwing SaveToFile so the caller gets False and the exception instead.
            Me.SaveToFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function

    Public Overridable Sub SaveToFile(fileName As String)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try
            ' Produces the same indented, UTF-8-declared text as a direct Serialize call.
            Dim Serialize As String = Me.Serialize()

            Dim fi As System.IO.FileInfo = New System.IO.FileInfo(fileName)

            ' Truncates any previous content before the new XML is written.
            streamWriter = fi.CreateText()
            streamWriter.WriteLine(Serialize)
            streamWriter.Close()
        Finally
            If streamWriter IsNot Nothing Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    '''  Load typeFreieSucheAuswahldatenGeburtszeitraum object from file
    ''' </summary>
    ''' <param name="fileName">full name of the file</param>
    ''' <param name="obj">Output typeFreieSucheAuswahldatenGeburtszeitraum object</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can load the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As typeFreieSucheAuswahldatenGeburtszeitraum, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing

        Try
            ' obj remains Nothing if the file is missing or its content does not parse.
            obj = LoadFromFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As typeFreieSucheAuswahldatenGeburtszeitraum) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(fileName As String) As typeFreieSucheAuswahldatenGeburtszeitraum
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            ' A missing file fails here, before anything is read.
            file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()

            file.Close()

            ' The text read is passed on unchanged, with the trailing line break SaveToFile added.
            Return Deserialize(xmlString)
        Finally
            If file IsNot Nothing Then
                file.Dispose()
            End If
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function

#End Region ' Save/Load from File

#End Region ' Methods

End Class

''' <remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.SerializableAttribute(), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.osci.de/xmeld33", _
 TypeName:="type.FreieSuche.Auswahldaten.Tod")> _
Public Class typeFreieSucheAuswahldatenTod

#Region "Fields"

    Private _shouldSerializesterbetag As Boolean

    ''' <summary>
    ''' Optional text; it is written only when it is neither Nothing nor empty.
    ''' </summary>
    Private msterbeort As String

    ''' <summary>
    ''' Nested object whose own Item decides between a keineAngabe and a sterbeortstaat element
    ''' inside sterbeortStaat.
    ''' </summary>
    Private msterbeortStaat As typeFreieSucheAuswahldatenTodSterbeortStaat

    ''' <summary>
    ''' Starts at Date.MinValue; it is written only once the setter has run.
    ''' </summary>
    Private msterbetag As Date

    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

#End Region ' Fields

#Region "Properties"

    ''' <remarks/>
    Public Property sterbeort() As String
        Get
            Return Me.msterbeort
        End Get
        Set(value As String)
            ' No flag is kept here; ShouldSerializesterbeort looks at the value itself.
            Me.msterbeort = value
        End Set
    End Property

    ''' <remarks/>
    Public Property sterbeortStaat() As typeFreieSucheAuswahldatenTodSterbeortStaat
        Get
            Return Me.msterbeortStaat
        End Get
        Set(value As typeFreieSucheAuswahldatenTodSterbeortStaat)
            ' Setting Nothing removes the whole sterbeortStaat element from the next
            ' serialization.
            Me.msterbeortStaat = value
        End Set
    End Property

    ''' <remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>
    Public Property sterbetag() As Date
        Get
            Return Me.msterbetag
        End Get
        Set(value As Date)
            ' XmlSerializer calls this setter when it reads a sterbetag element. A loaded object
            ' therefore writes sterbetag again only if the input contained it.
            Me.msterbetag = value
            Me._shouldSerializesterbetag = True
        End Set
    End Property

    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                ' This serializer also maps the nested sterbeortStaat object; that class's own
                ' Serialize is used only when it is written alone.
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typeFreieSucheAuswahldatenTod))
            End If
            Return _serializerXml
        End Get
    End Property

#End Region ' Properties

#Region "Methods"

    Public Overridable Function ShouldSerializesterbetag() As Boolean
        ' A boxed Date never equals Nothing, so the flag kept by the setter tells whether a date
        ' was given; an unset sterbetag is left out of the XML.
        Return Me._shouldSerializesterbetag
    End Function

    Public Overridable Function ShouldSerializesterbeortStaat() As Boolean
        ' Nothing omits the element. An instance with Item still Nothing is written as an empty
        ' sterbeortStaat element.
        Return Not Object.Equals(msterbeortStaat, Nothing)
    End Function

    Public Overridable Function ShouldSerializesterbeort() As Boolean
        ' Goes through the property getter. Both Nothing and an empty string omit the element, so
        ' an empty sterbeort cannot be written.
        Return Not String.IsNullOrEmpty(sterbeort)
    End Function

#Region "Serialize/Deserialize"

    ''' <summary>
    ''' Serializes current typeFreieSucheAuswahldatenTod object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        Dim preturnValue As String = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Dim ms As System.IO.MemoryStream = Nothing

        Try
            ms = New System.IO.MemoryStream()
            Dim xws As New System.Xml.XmlWriterSettings()
            xws.Indent = True
            xws.IndentChars = "  "
            xws.NewLineOnAttributes = True
            Dim xw As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, xws)
            ' With only sterbeort set to Ort, the body holds just a sterbeort element; sterbetag
            ' and sterbeortStaat are both left out.
            SerializerXml.Serialize(xw, Me)
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            sr = New System.IO.StreamReader(ms)
            preturnValue = sr.ReadToEnd()
        Finally
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
            If ms IsNot Nothing Then
                ms.Dispose()
            End If
        End Try

        Return preturnValue
    End Function

    ''' <summary>
    ''' Deserializes workflow markup into an typeFreieSucheAuswahldatenTod object
    ''' </summary>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output typeFreieSucheAuswahldatenTod object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(input As String, ByRef obj As typeFreieSucheAuswahldatenTod, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' Every exception from parsing or mapping is caught below and reported through the
            ' ByRef argument.
            obj = Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(input As String, ByRef obj As typeFreieSucheAuswahldatenTod) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(input As String) As typeFreieSucheAuswahldatenTod
        Dim sr As System.IO.StringReader = Nothing
        Try
            sr = New System.IO.StringReader(input)
            ' On reading, sterbetag runs through its setter, so the flag behind
            ' ShouldSerializesterbetag matches what the input contained.
            Return DirectCast(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)),  _
                      typeFreieSucheAuswahldatenTod)
        Finally
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function

    Public Shared Function Deserialize(s As System.IO.Stream) As typeFreieSucheAuswahldatenTod
        ' Caller keeps ownership of s; it is not closed here.
        Return DirectCast(SerializerXml.Deserialize(s), typeFreieSucheAuswahldatenTod)
    End Function

#End Region ' Serialize/Deserialize

#Region "Save/Load from File"

    ''' <summary>
    '''  Saves current typeFreieSucheAuswahldatenTod object into file
    ''' </summary>
    ''' <param name="fileName">full name of the file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can save object; otherwise, false</returns>
    Public Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            ' Returns False with the exception rather than letting file errors escape.
            Me.SaveToFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function

    Public Overridable Sub SaveToFile(fileName As String)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try
            ' Serializing first keeps a serialization error from truncating the target file.
            Dim Serialize As String = Me.Serialize()

            Dim fi As System.IO.FileInfo = New System.IO.FileInfo(fileName)

            ' CreateText replaces any existing content and writes UTF-8.
            streamWriter = fi.CreateText()
            streamWriter.WriteLine(Serialize)
            streamWriter.Close()
        Finally
            If streamWriter IsNot Nothing Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    '''  Load typeFreieSucheAuswahldatenTod object from file
    ''' </summary>
    ''' <param name="fileName">full name of the file</param>
    ''' <param name="obj">Output typeFreieSucheAuswahldatenTod object</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can load the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As typeFreieSucheAuswahldatenTod, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing

        Try
            ' Delegates to the throwing overload, so obj is set only on full success.
            obj = LoadFromFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As typeFreieSucheAuswahldatenTod) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(fileName As String) As typeFreieSucheAuswahldatenTod
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            ' FileMode.Open requires the file to exist.
            file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()

            file.Close()

            ' An empty file yields an empty string, which fails in Deserialize as a document
            ' without a root element.
            Return Deserialize(xmlString)
        Finally
            If file IsNot Nothing Then
                file.Dispose()
            End If
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function

#End Region ' Save/Load from File

#End Region ' Methods

End Class

''' <remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.SerializableAttribute(), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, _
 [Namespace]:="http://www.osci.de/xmeld33")> _
Public Class typeFreieSucheAuswahldatenTodSterbeortStaat

#Region "Fields"

    Private _shouldSerializeItem As Boolean

    ''' <summary>
    ''' Holds a Boolean for keineAngabe or a CodeGebiet for sterbeortstaat; Nothing leaves both out.
    ''' </summary>
    Private mitem As Object

    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

#End Region ' Fields

#Region "Properties"

    ''' <remarks/>
    <System.Xml.Serialization.XmlElementAttribute("keineAngabe", GetType(Boolean)),
     System.Xml.Serialization.XmlElementAttribute("sterbeortstaat", GetType(CodeGebiet))>
    Public Property Item() As Object
        Get
            Return Me.mitem
        End Get
        Set(value As Object)
            ' The attribute order differs from the Geburtsortstaat class, but the written element
            ' is still chosen by the runtime type of the value, not by attribute order.
            Me.mitem = value
            Me._shouldSerializeItem = True
        End Set
    End Property

    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                ' Used only when this class is serialized or deserialized on its own; the
                ' enclosing Tod class uses its own serializer.
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typeFreieSucheAuswahldatenTodSterbeortStaat))
            End If
            Return _serializerXml
        End Get
    End Property

#End Region ' Properties

#Region "Methods"

    Public Overridable Function ShouldSerializeItem() As Boolean
        ' A reference check, so a stored False still counts as set and is written as keineAngabe.
        Return Not Object.Equals(mitem, Nothing)
    End Function

#Region "Serialize/Deserialize"

    ''' <summary>
    ''' Serializes current typeFreieSucheAuswahldatenTodSterbeortStaat object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        Dim preturnValue As String = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Dim ms As System.IO.MemoryStream = Nothing

        Try
            ms = New System.IO.MemoryStream()
            Dim xws As New System.Xml.XmlWriterSettings()
            xws.Indent = True
            xws.IndentChars = "  "
            xws.NewLineOnAttributes = True
            Dim xw As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, xws)
            ' With Item set to a CodeGebiet, the body holds one sterbeortstaat element; with True,
            ' it holds keineAngabe containing true.
            SerializerXml.Serialize(xw, Me)
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            sr = New System.IO.StreamReader(ms)
            preturnValue = sr.ReadToEnd()
        Finally
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
            If ms IsNot Nothing Then
                ms.Dispose()
            End If
        End Try

        Return preturnValue
    End Function

    ''' <summary>
    ''' Deserializes workflow markup into an typeFreieSucheAuswahldatenTodSterbeortStaat object
    ''' </summary>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output typeFreieSucheAuswahldatenTodSterbeortStaat object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(input As String, ByRef obj As typeFreieSucheAuswahldatenTodSterbeortStaat, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' Any exception from the inner call is caught and returned below.
            obj = Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(input As String, ByRef obj As typeFreieSucheAuswahldatenTodSterbeortStaat) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(input As String) As typeFreieSucheAuswahldatenTodSterbeortStaat
        Dim sr As System.IO.StringReader = Nothing
        Try
            sr = New System.IO.StringReader(input)
            ' After a successful read, Item holds a Boolean or a CodeGebiet, depending on which
            ' element the input carried.
            Return DirectCast(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)),  _
                      typeFreieSucheAuswahldatenTodSterbeortStaat)
        Finally
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function

    Public Shared Function Deserialize(s As System.IO.Stream) As typeFreieSucheAuswahldatenTodSterbeortStaat
        ' Reads from the stream's current position without closing it.
        Return DirectCast(SerializerXml.Deserialize(s), typeFreieSucheAuswahldatenTodSterbeortStaat)
    End Function

#End Region ' Serialize/Deserialize

#Region "Save/Load from File"

    ''' <summary>
    '''  Saves current typeFreieSucheAuswahldatenTodSterbeortStaat object into file
    ''' </summary>
    ''' <param name="fileName">full name of the file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can save object; otherwise, false</returns>
    Public Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            ' File and serialization errors come back as False with the exception set.
            Me.SaveToFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function

    Public Overridable Sub SaveToFile(fileName As String)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try
            ' The whole XML text is built in memory before the file is touched.
            Dim Serialize As String = Me.Serialize()

            Dim fi As System.IO.FileInfo = New System.IO.FileInfo(fileName)

            ' Creates or overwrites the file and writes UTF-8 text.
            streamWriter = fi.CreateText()
            streamWriter.WriteLine(Serialize)
            streamWriter.Close()
        Finally
            If streamWriter IsNot Nothing Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    '''  Load typeFreieSucheAuswahldatenTodSterbeortStaat object from file
    ''' </summary>
    ''' <param name="fileName">full name of the file</param>
    ''' <param name="obj">Output typeFreieSucheAuswahldatenTodSterbeortStaat object</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can load the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As typeFreieSucheAuswahldatenTodSterbeortStaat, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing

        Try
            ' On failure obj stays Nothing and the exception is returned by reference.
            obj = LoadFromFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As typeFreieSucheAuswahldatenTodSterbeortStaat) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(fileName As String) As typeFreieSucheAuswahldatenTodSterbeortStaat
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            ' Opened for reading only, and the file must already exist.
            file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()

            file.Close()

            ' Parsed only after both readers are closed, so the file is released before any parse
            ' error is thrown.
            Return Deserialize(xmlString)
        Finally
            If file IsNot Nothing Then
                file.Dispose()
            End If
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function

#End Region ' Save/Load from File

#End Region ' Methods

End Class
