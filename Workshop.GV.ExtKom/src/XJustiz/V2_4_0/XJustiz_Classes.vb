Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO

Namespace XJustiz.V2_4_0

''' <summary>
''' Anonymous XML type whose content is a single choice: either a rechtsform code element or a
''' free-text vollstaendige_Bezeichnung element, held together in the one Item property.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeGDSOrganisationAuswahl_Rechtsform
    
    Private _shouldSerializeItem As Boolean
    
    ''' <summary>
    ''' Holds either a CodeGDSRechtsform or a String, and the runtime type of the stored value
    ''' decides which element name is written.
    ''' </summary>
    Private mitem As Object
    
    ''' <summary>
    ''' Shared by all instances of this class, and each class in the file keeps its own; it stays
    ''' Nothing until the Serializer property first runs.
    ''' </summary>
    Private Shared sSerializer As XmlSerializer
    
    ''' <summary>
    ''' The two XmlElement attributes pair element names with types. A CodeGDSRechtsform value is
    ''' written as rechtsform and a String as vollstaendige_Bezeichnung. A value of any other type
    ''' makes XmlSerializer throw when writing. On reading, whichever of the two elements is present
    ''' decides the type stored here.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("rechtsform", GetType(CodeGDSRechtsform)),  _
     System.Xml.Serialization.XmlElementAttribute("vollstaendige_Bezeichnung", GetType(String))>  _
    Public Property Item() As Object
        Get
            Return Me.mitem
        End Get
        Set
            Me.mitem = value
            Me._shouldSerializeItem = true
        End Set
    End Property
    
    REM ---- Serialisierungscode: ----

    Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
        Get
            ' Created lazily and then reused for every later Serialize, Deserialize and
            ' LoadFromFile call, because building an XmlSerializer for a type is costly.
            If (sSerializer Is Nothing) Then sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(TypeGDSOrganisationAuswahl_Rechtsform))

            Return sSerializer
        End Get
    End Property
    
    ''' <summary>
    ''' XmlSerializer calls this before writing Item; when Item is Nothing, neither choice element
    ''' is written.
    ''' </summary>
    Public Overridable Function ShouldSerializeItem() As Boolean
        Return Not Object.Equals(Me.mitem, Nothing)
    End Function
    
    ''' <summary>
    ''' Produces the XML text of this instance, including the XML declaration that default
    ''' XmlWriterSettings emit, and returns it as one string.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ms = New MemoryStream()
            Dim xs As XmlWriterSettings = New XmlWriterSettings()
            Dim xw As XmlWriter = XmlWriter.Create(ms, xs)
            Serializer.Serialize(xw, Me)
            ' The writer leaves the stream positioned at its end, so without rewinding to zero
            ' ReadToEnd would return an empty string.
            ms.Seek(0, SeekOrigin.Begin)
            ' StreamReader picks the encoding from any byte order mark at the start of the stream
            ' and otherwise reads UTF-8.
            sr = New StreamReader(ms)
            Return sr.ReadToEnd()
        Finally
            ' Disposing the reader also closes the memory stream, so the second Dispose only
            ' matters when the reader was never created.
            If (sr Is Nothing) = False Then sr.Dispose()
            If (ms Is Nothing) = False Then ms.Dispose()
        End Try
    End Function
    
    ''' <summary>
    ''' Clears obj and exception before trying, so whenever the result is False obj is Nothing. Any
    ''' failure, such as malformed XML or a Nothing input, ends up in exception instead of being
    ''' thrown.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As TypeGDSOrganisationAuswahl_Rechtsform, ByRef exception As System.Exception) As Boolean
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
    ''' Same as the three-argument overload, but the caught exception is discarded and only the
    ''' Boolean and obj remain.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As TypeGDSOrganisationAuswahl_Rechtsform) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Throws InvalidOperationException when the XML is malformed or its root element does not
    ''' match this type. StringReader throws ArgumentNullException when input is Nothing.
    ''' </summary>
    Public Shared Function Deserialize(input As String) As TypeGDSOrganisationAuswahl_Rechtsform
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            Return CType(Serializer.Deserialize(XmlReader.Create(sr)), TypeGDSOrganisationAuswahl_Rechtsform)
        Finally
            If (sr Is Nothing) = False Then sr.Dispose()
        End Try
    End Function
    
    ''' <summary>
    ''' Reads from the stream's current position and leaves the stream open; the caller owns it and
    ''' must dispose it.
    ''' </summary>
    Public Shared Function Deserialize(s As Stream) As TypeGDSOrganisationAuswahl_Rechtsform
        Return CType(Serializer.Deserialize(s), TypeGDSOrganisationAuswahl_Rechtsform)
    End Function
    
    ''' <summary>
    ''' Reports any failure of SaveToFile(String), whether in serializing or in writing, through
    ''' exception and a False result instead of throwing.
    ''' </summary>
    Public Overridable Function SaveToFile(fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch e As System.Exception
            exception = e
            Return False
        End Try
    End Function
    
    ''' <summary>
    ''' Serializes before the file is touched, so a serialization error leaves an existing file
    ''' unchanged. CreateText then creates the file, or truncates an existing one, and writes UTF-8
    ''' text.
    ''' </summary>
    Public Overridable Sub SaveToFile(fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            Dim xml As String = Serialize()
            Dim info As FileInfo = New FileInfo(fileName)
            sw = info.CreateText()
            ' WriteLine adds a line break after the XML, so the file holds the Serialize result
            ' followed by Environment.NewLine.
            sw.WriteLine(xml)
            ' Close flushes the text to disk. The Dispose in Finally then does nothing on success
            ' and only releases the file when WriteLine throws.
            sw.Close()
        Finally
            If (sw Is Nothing) = False Then sw.Dispose()
        End Try
    End Sub
    
    ''' <summary>
    ''' Like the Deserialize wrapper: obj is Nothing and exception is set whenever the result is
    ''' False, for example when the file does not exist or holds invalid XML.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeGDSOrganisationAuswahl_Rechtsform, ByRef exception As System.Exception) As Boolean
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
    ''' Discards the exception and leaves the caller only the Boolean and obj.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeGDSOrganisationAuswahl_Rechtsform) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Reads the whole file into memory and closes it before parsing, so the file handle is already
    ''' released if Deserialize then throws.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String) As TypeGDSOrganisationAuswahl_Rechtsform
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' FileMode.Open throws FileNotFoundException for a missing file, and FileAccess.Read
            ' is enough to open a read-only file.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xml As String = sr.ReadToEnd()
            sr.Close()
            file.Close()
            Return Deserialize(xml)
        Finally
            ' After the explicit Close calls these Dispose calls do nothing; they release the
            ' handles only when reading throws first.
            If (file Is Nothing) = False Then file.Dispose()
            If (sr Is Nothing) = False Then sr.Dispose()
        End Try
    End Function
End Class

''' <summary>
''' Anonymous XML type with two text elements, ort and postleitzahl, and a staat code element. A
''' string property left as Nothing produces no element when written.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeGDSOrganisationSitz
    
    Private mort As String
    
    Private mpostleitzahl As String
    
    Private mstaat As CodeGDSStaaten
    
    Private Shared sSerializer As XmlSerializer
    
    Public Property ort() As String
        Get
            Return Me.mort
        End Get
        Set
            Me.mort = value
        End Set
    End Property
    
    Public Property postleitzahl() As String
        Get
            Return Me.mpostleitzahl
        End Get
        Set
            Me.mpostleitzahl = value
        End Set
    End Property
    
    Public Property staat() As CodeGDSStaaten
        Get
            ' Reading staat creates an empty CodeGDSStaaten when none is set. After that
            ' ShouldSerializestaat returns True, so an empty staat element is written even though
            ' nothing was assigned.
            If mstaat Is Nothing Then mstaat = New CodeGDSStaaten()
            Return Me.mstaat
        End Get
        Set
            Me.mstaat = value
        End Set
    End Property
    
    REM ---- Serialisierungscode: ----

    Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
        Get
            If (sSerializer Is Nothing) Then sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(TypeGDSOrganisationSitz))

            Return sSerializer
        End Get
    End Property
    
    ''' <summary>
    ''' Tests the field rather than the property, so the check itself never creates the code object.
    ''' </summary>
    Public Overridable Function ShouldSerializestaat() As Boolean
        Return Not Object.Equals(mstaat, Nothing)
    End Function
    
    ''' <summary>
    ''' Same in-memory procedure as the other Serialize methods: write to a memory stream, rewind,
    ''' read back as text.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ms = New MemoryStream()
            Dim xs As XmlWriterSettings = New XmlWriterSettings()
            Dim xw As XmlWriter = XmlWriter.Create(ms, xs)
            Serializer.Serialize(xw, Me)
            ' The rewind is required, because reading from the writer's end position yields an
            ' empty string.
            ms.Seek(0, SeekOrigin.Begin)
            sr = New StreamReader(ms)
            Return sr.ReadToEnd()
        Finally
            If (sr Is Nothing) = False Then sr.Dispose()
            If (ms Is Nothing) = False Then ms.Dispose()
        End Try
    End Function
    
    ''' <summary>
    ''' Leaves obj as Nothing and fills exception when parsing fails, instead of throwing.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As TypeGDSOrganisationSitz, ByRef exception As System.Exception) As Boolean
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
    
    Public Shared Function Deserialize(input As String, ByRef obj As TypeGDSOrganisationSitz) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Throws on malformed XML, on a root element of another type, or on a Nothing input.
    ''' </summary>
    Public Shared Function Deserialize(input As String) As TypeGDSOrganisationSitz
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            Return CType(Serializer.Deserialize(XmlReader.Create(sr)), TypeGDSOrganisationSitz)
        Finally
            If (sr Is Nothing) = False Then sr.Dispose()
        End Try
    End Function
    
    ''' <summary>
    ''' The caller keeps ownership of s; reading starts at its current position.
    ''' </summary>
    Public Shared Function Deserialize(s As Stream) As TypeGDSOrganisationSitz
        Return CType(Serializer.Deserialize(s), TypeGDSOrganisationSitz)
    End Function
    
    Public Overridable Function SaveToFile(fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch e As System.Exception
            exception = e
            Return False
        End Try
    End Function
    
    ''' <summary>
    ''' Serialization runs before the file is created or truncated, so a failure there leaves the
    ''' old file intact.
    ''' </summary>
    Public Overridable Sub SaveToFile(fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            Dim xml As String = Serialize()
            Dim info As FileInfo = New FileInfo(fileName)
            sw = info.CreateText()
            sw.WriteLine(xml)
            sw.Close()
        Finally
            If (sw Is Nothing) = False Then sw.Dispose()
        End Try
    End Sub
    
    ''' <summary>
    ''' A missing or unreadable file gives False, with obj Nothing and the cause in exception.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeGDSOrganisationSitz, ByRef exception As System.Exception) As Boolean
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
    
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeGDSOrganisationSitz) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Loads the whole file as text and releases it before parsing starts.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String) As TypeGDSOrganisationSitz
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xml As String = sr.ReadToEnd()
            sr.Close()
            file.Close()
            Return Deserialize(xml)
        Finally
            If (file Is Nothing) = False Then file.Dispose()
            If (sr Is Nothing) = False Then sr.Dispose()
        End Try
    End Function
End Class

''' <summary>
''' Anonymous XML type for a register entry: a gericht code element plus four text elements,
''' registernummer, reid, lei and euid, each omitted when Nothing.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeGDSOrganisationRegistereintragung
    
    Private mgericht As CodeGDSGerichte
    
    Private mregisternummer As String
    
    Private mreid As String
    
    Private mlei As String
    
    Private meuid As String
    
    Private Shared sSerializer As XmlSerializer
    
    Public Property gericht() As CodeGDSGerichte
        Get
            ' As with staat in the previous class, merely reading gericht creates an empty code
            ' object, which ShouldSerializegericht then reports as present.
            If mgericht Is Nothing Then mgericht = New CodeGDSGerichte()
            Return Me.mgericht
        End Get
        Set
            Me.mgericht = value
        End Set
    End Property
    
    Public Property registernummer() As String
        Get
            Return Me.mregisternummer
        End Get
        Set
            Me.mregisternummer = value
        End Set
    End Property
    
    Public Property reid() As String
        Get
            Return Me.mreid
        End Get
        Set
            Me.mreid = value
        End Set
    End Property
    
    Public Property lei() As String
        Get
            Return Me.mlei
        End Get
        Set
            Me.mlei = value
        End Set
    End Property
    
    Public Property euid() As String
        Get
            Return Me.meuid
        End Get
        Set
            Me.meuid = value
        End Set
    End Property
    
    REM ---- Serialisierungscode: ----

    Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
        Get
            If (sSerializer Is Nothing) Then sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(TypeGDSOrganisationRegistereintragung))

            Return sSerializer
        End Get
    End Property
    
    ''' <summary>
    ''' Checks the field directly, so an untouched gericht stays Nothing and is not written.
    ''' </summary>
    Public Overridable Function ShouldSerializegericht() As Boolean
        Return Not Object.Equals(mgericht, Nothing)
    End Function
    
    ''' <summary>
    ''' Builds this instance's XML in a memory stream and returns it as a string.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ms = New MemoryStream()
            Dim xs As XmlWriterSettings = New XmlWriterSettings()
            Dim xw As XmlWriter = XmlWriter.Create(ms, xs)
            Serializer.Serialize(xw, Me)
            ' Without this rewind ReadToEnd would start at the end of the written data and return
            ' nothing.
            ms.Seek(0, SeekOrigin.Begin)
            sr = New StreamReader(ms)
            Return sr.ReadToEnd()
        Finally
            If (sr Is Nothing) = False Then sr.Dispose()
            If (ms Is Nothing) = False Then ms.Dispose()
        End Try
    End Function
    
    ''' <summary>
    ''' Outputs are reset first, so a False result always comes with obj = Nothing and the caught
    ''' exception.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As TypeGDSOrganisationRegistereintragung, ByRef exception As System.Exception) As Boolean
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
    
    Public Shared Function Deserialize(input As String, ByRef obj As TypeGDSOrganisationRegistereintragung) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Throws for malformed XML, a mismatched root element or a Nothing input; the wrapper
    ''' overloads turn these into False.
    ''' </summary>
    Public Shared Function Deserialize(input As String) As TypeGDSOrganisationRegistereintragung
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            Return CType(Serializer.Deserialize(XmlReader.Create(sr)), TypeGDSOrganisationRegistereintragung)
        Finally
            If (sr Is Nothing) = False Then sr.Dispose()
        End Try
    End Function
    
    ''' <summary>
    ''' The stream is neither rewound nor disposed here.
    ''' </summary>
    Public Shared Function Deserialize(s As Stream) As TypeGDSOrganisationRegistereintragung
        Return CType(Serializer.Deserialize(s), TypeGDSOrganisationRegistereintragung)
    End Function
    
    Public Overridable Function SaveToFile(fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch e As System.Exception
            exception = e
            Return False
        End Try
    End Function
    
    ''' <summary>
    ''' Serializes first, then creates or overwrites the file, so a failed serialization does not
    ''' truncate existing content.
    ''' </summary>
    Public Overridable Sub SaveToFile(fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            Dim xml As String = Serialize()
            Dim info As FileInfo = New FileInfo(fileName)
            sw = info.CreateText()
            sw.WriteLine(xml)
            sw.Close()
        Finally
            If (sw Is Nothing) = False Then sw.Dispose()
        End Try
    End Sub
    
    ''' <summary>
    ''' A failed load leaves obj as Nothing and stores the cause in exception.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeGDSOrganisationRegistereintragung, ByRef exception As System.Exception) As Boolean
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
    
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeGDSOrganisationRegistereintragung) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' The file is closed before Deserialize runs, so a parse error does not keep it open.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String) As TypeGDSOrganisationRegistereintragung
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xml As String = sr.ReadToEnd()
            sr.Close()
            file.Close()
            Return Deserialize(xml)
        Finally
            If (file Is Nothing) = False Then file.Dispose()
            If (sr Is Nothing) = False Then sr.Dispose()
        End Try
    End Function
End Class

''' <summary>
''' Unlike the other classes in this file, this is a named XML type, Type.GDS.Anschrift, rather than
''' an anonymous one.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Type.GDS.Anschrift", [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeGDSAnschrift
    
    Private _shouldSerializepostleitzahlunbekannt As Boolean
    
    Private _shouldSerializeortunbekannt As Boolean
    
    ''' <summary>
    ''' Starts False and becomes True in the erfassungsdatum setter. XmlSerializer uses that setter
    ''' when reading, so an address loaded with a date writes the date again.
    ''' </summary>
    Private _shouldSerializeerfassungsdatum As Boolean
    
    Private manschriftstyp As CodeGDSAnschriftstyp
    
    ''' <summary>
    ''' Stays Nothing until the anschriftenzusatz getter first runs.
    ''' </summary>
    Private manschriftenzusatz As System.Collections.Generic.List(Of String)
    
    Private mstrasse As String
    
    Private mhausnummer As String
    
    Private mpostfachnummer As String
    
    Private mpostleitzahl As String
    
    Private mort As String
    
    Private mortsteil As String
    
    Private mstaat As CodeGDSStaaten
    
    ''' <summary>
    ''' Holds DateTime.MinValue until a date is assigned. That value is not written, because the
    ''' ShouldSerialize check looks at the setter flag.
    ''' </summary>
    Private merfassungsdatum As DateTime
    
    ''' <summary>
    ''' Starts True, so a new address, or one read from XML without an ort.unbekannt element,
    ''' reports the place as unknown.
    ''' </summary>
    Private mortunbekannt As Boolean = true
    
    ''' <summary>
    ''' Starts True in the same way as mortunbekannt, so a missing postleitzahl.unbekannt element
    ''' leaves it True.
    ''' </summary>
    Private mpostleitzahlunbekannt As Boolean = true
    
    Private Shared sSerializer As XmlSerializer
    
    Public Property anschriftstyp() As CodeGDSAnschriftstyp
        Get
            ' Reading anschriftstyp creates an empty code object, after which
            ' ShouldSerializeanschriftstyp returns True and the element is written.
            If manschriftstyp Is Nothing Then manschriftstyp = New CodeGDSAnschriftstyp()
            Return Me.manschriftstyp
        End Get
        Set
            Me.manschriftstyp = value
        End Set
    End Property
    
    ''' <summary>
    ''' XmlElement on a list writes one anschriftenzusatz element per string, with no wrapping
    ''' element. For example, two entries become two sibling anschriftenzusatz elements.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("anschriftenzusatz")>  _
    Public Property anschriftenzusatz() As System.Collections.Generic.List(Of String)
        Get
            ' Created empty on first read, so the getter never returns Nothing and callers can
            ' call Add directly.
            If manschriftenzusatz Is Nothing Then manschriftenzusatz = New System.Collections.Generic.List(Of String)()
            Return Me.manschriftenzusatz
        End Get
        Set
            Me.manschriftenzusatz = value
        End Set
    End Property
    
    Public Property strasse() As String
        Get
            Return Me.mstrasse
        End Get
        Set
            Me.mstrasse = value
        End Set
    End Property
    
    Public Property hausnummer() As String
        Get
            Return Me.mhausnummer
        End Get
        Set
            Me.mhausnummer = value
        End Set
    End Property
    
    Public Property postfachnummer() As String
        Get
            Return Me.mpostfachnummer
        End Get
        Set
            Me.mpostfachnummer = value
        End Set
    End Property
    
    Public Property postleitzahl() As String
        Get
            Return Me.mpostleitzahl
        End Get
        Set
            Me.mpostleitzahl = value
        End Set
    End Property
    
    Public Property ort() As String
        Get
            Return Me.mort
        End Get
        Set
            Me.mort = value
        End Set
    End Property
    
    Public Property ortsteil() As String
        Get
            Return Me.mortsteil
        End Get
        Set
            Me.mortsteil = value
        End Set
    End Property
    
    Public Property staat() As CodeGDSStaaten
        Get
            ' Same lazy creation as anschriftstyp, so reading staat makes the staat element appear
            ' in the output.
            If mstaat Is Nothing Then mstaat = New CodeGDSStaaten()
            Return Me.mstaat
        End Get
        Set
            Me.mstaat = value
        End Set
    End Property
    
    ''' <summary>
    ''' DataType "date" writes only the date part, in yyyy-MM-dd form. A time of day is dropped and
    ''' reads back as midnight.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property erfassungsdatum() As DateTime
        Get
            Return Me.merfassungsdatum
        End Get
        Set
            Me.merfassungsdatum = value
            Me._shouldSerializeerfassungsdatum = true
        End Set
    End Property
    
    ''' <summary>
    ''' With DefaultValue(true), XmlSerializer leaves the element out when the value is True and
    ''' writes it only for False. For example, ortunbekannt = False yields
    ''' &lt;ort.unbekannt&gt;false&lt;/ort.unbekannt&gt;.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("ort.unbekannt"),  _
     System.ComponentModel.DefaultValueAttribute(true)>  _
    Public Property ortunbekannt() As Boolean
        Get
            Return Me.mortunbekannt
        End Get
        Set
            Me.mortunbekannt = value
            Me._shouldSerializeortunbekannt = true
        End Set
    End Property
    
    ''' <summary>
    ''' Works like ortunbekannt: only a False value produces a postleitzahl.unbekannt element.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("postleitzahl.unbekannt"),  _
     System.ComponentModel.DefaultValueAttribute(true)>  _
    Public Property postleitzahlunbekannt() As Boolean
        Get
            Return Me.mpostleitzahlunbekannt
        End Get
        Set
            Me.mpostleitzahlunbekannt = value
            Me._shouldSerializepostleitzahlunbekannt = true
        End Set
    End Property
    
    REM ---- Serialisierungscode: ----

    Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
        Get
            If (sSerializer Is Nothing) Then sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(TypeGDSAnschrift))

            Return sSerializer
        End Get
    End Property
    
    ''' <summary>
    ''' Uses And, so both sides are evaluated. The getter creates the list when it is absent, so the
    ''' Nothing test always passes and only Count decides; an empty list writes no elements.
    ''' </summary>
    Public Overridable Function ShouldSerializeanschriftenzusatz() As Boolean
        Return anschriftenzusatz IsNot Nothing And anschriftenzusatz.Count > 0
    End Function
    
    Public Overridable Function ShouldSerializeerfassungsdatum() As Boolean
        ' True only once the erfassungsdatum setter has run, so a date that was never set is not
        ' written.
        Return Me._shouldSerializeerfassungsdatum
    End Function
    
    Public Overridable Function ShouldSerializeortunbekannt() As Boolean
        ' A boxed Boolean never equals Nothing, so this returns True for both values. Whether the
        ' element is left out rests on the DefaultValue attribute alone.
        Return Not Object.Equals(Me.mortunbekannt, Nothing)
    End Function
    
    Public Overridable Function ShouldSerializepostleitzahlunbekannt() As Boolean
        ' Always True for the same reason as ShouldSerializeortunbekannt.
        Return Not Object.Equals(Me.mpostleitzahlunbekannt, Nothing)
    End Function
    
    ''' <summary>
    ''' Tests the field, so a code object that was never read or assigned is not written.
    ''' </summary>
    Public Overridable Function ShouldSerializeanschriftstyp() As Boolean
        Return Not Object.Equals(manschriftstyp, Nothing)
    End Function
    
    ''' <summary>
    ''' Field test as well, so staat is written only after it is read or assigned.
    ''' </summary>
    Public Overridable Function ShouldSerializestaat() As Boolean
        Return Not Object.Equals(mstaat, Nothing)
    End Function
    
    ''' <summary>
    ''' Writes this address into a memory stream with default writer settings and returns the text.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ms = New MemoryStream()
            Dim xs As XmlWriterSettings = New XmlWriterSettings()
            Dim xw As XmlWriter = XmlWriter.Create(ms, xs)
            Serializer.Serialize(xw, Me)
            ' Rewinds to position zero so the reader sees the whole document and not an empty
            ' remainder.
            ms.Seek(0, SeekOrigin.Begin)
            sr = New StreamReader(ms)
            Return sr.ReadToEnd()
        Finally
            If (sr Is Nothing) = False Then sr.Dispose()
            If (ms Is Nothing) = False Then ms.Dispose()
        End Try
    End Function
    
    ''' <summary>
    ''' Any parsing failure becomes a False result, with obj Nothing and the exception stored.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As TypeGDSAnschrift, ByRef exception As System.Exception) As Boolean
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
    
    Public Shared Function Deserialize(input As String, ByRef obj As TypeGDSAnschrift) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Throws for malformed XML, for a root element other than Type.GDS.Anschrift's element, or for
    ''' a Nothing input.
    ''' </summary>
    Public Shared Function Deserialize(input As String) As TypeGDSAnschrift
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            Return CType(Serializer.Deserialize(XmlReader.Create(sr)), TypeGDSAnschrift)
        Finally
            If (sr Is Nothing) = False Then sr.Dispose()
        End Try
    End Function
    
    ''' <summary>
    ''' Reads from the caller's stream at its current position and does not close it.
    ''' </summary>
    Public Shared Function Deserialize(s As Stream) As TypeGDSAnschrift
        Return CType(Serializer.Deserialize(s), TypeGDSAnschrift)
    End Function
    
    Public Overridable Function SaveToFile(fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch e As System.Exception
            exception = e
            Return False
        End Try
    End Function
    
    ''' <summary>
    ''' Serializes before the file is created or truncated, then writes the XML followed by a line
    ''' break.
    ''' </summary>
    Public Overridable Sub SaveToFile(fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            Dim xml As String = Serialize()
            Dim info As FileInfo = New FileInfo(fileName)
            sw = info.CreateText()
            sw.WriteLine(xml)
            sw.Close()
        Finally
            If (sw Is Nothing) = False Then sw.Dispose()
        End Try
    End Sub
    
    ''' <summary>
    ''' A missing file, an unreadable file or invalid XML all give False, with obj Nothing.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeGDSAnschrift, ByRef exception As System.Exception) As Boolean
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
    
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeGDSAnschrift) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Reads the full file into a string, closes it, then parses the string.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String) As TypeGDSAnschrift
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xml As String = sr.ReadToEnd()
            sr.Close()
            file.Close()
            Return Deserialize(xml)
        Finally
            If (file Is Nothing) = False Then file.Dispose()
            If (sr Is Nothing) = False Then sr.Dispose()
        End Try
    End Function
End Class

''' <summary>
''' Named XML type Type.GDS.Anschrift.Gerichtsfach, holding a gericht code element and a fach text
''' element.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Type.GDS.Anschrift.Gerichtsfach", [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeGDSAnschriftGerichtsfach
    
    Private mgericht As CodeGDSGerichte
    
    Private mfach As String
    
    Private Shared sSerializer As XmlSerializer
    
    Public Property gericht() As CodeGDSGerichte
        Get
            ' Reading gericht creates an empty CodeGDSGerichte, so the gericht element is then
            ' written even if nothing was assigned.
            If mgericht Is Nothing Then mgericht = New CodeGDSGerichte()
            Return Me.mgericht
        End Get
        Set
            Me.mgericht = value
        End Set
    End Property
    
    Public Property fach() As String
        Get
            Return Me.mfach
        End Get
        Set
            Me.mfach = value
        End Set
    End Property
    
    REM ---- Serialisierungscode: ----

    Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
        Get
            If (sSerializer Is Nothing) Then sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(TypeGDSAnschriftGerichtsfach))

            Return sSerializer
        End Get
    End Property
    
    ''' <summary>
    ''' Checks the field, so the test itself does not trigger the lazy creation in the getter.
    ''' </summary>
    Public Overridable Function ShouldSerializegericht() As Boolean
        Return Not Object.Equals(mgericht, Nothing)
    End Function
    
    ''' <summary>
    ''' Same in-memory serialization as the other classes, returning the XML text of this instance.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ms = New MemoryStream()
            Dim xs As XmlWriterSettings = New XmlWriterSettings()
            Dim xw As XmlWriter = XmlWriter.Create(ms, xs)
            Serializer.Serialize(xw, Me)
            ' Required rewind; without it the returned string would be empty.
            ms.Seek(0, SeekOrigin.Begin)
            sr = New StreamReader(ms)
            Return sr.ReadToEnd()
        Finally
            If (sr Is Nothing) = False Then sr.Dispose()
            If (ms Is Nothing) = False Then ms.Dispose()
        End Try
    End Function
    
    ''' <summary>
    ''' Clears its outputs first, so a False result always comes with obj = Nothing and the
    ''' exception set.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As TypeGDSAnschriftGerichtsfach, ByRef exception As System.Exception) As Boolean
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
    
    Public Shared Function Deserialize(input As String, ByRef obj As TypeGDSAnschriftGerichtsfach) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Throws for malformed XML, a mismatched root element or a Nothing input.
    ''' </summary>
    Public Shared Function Deserialize(input As String) As TypeGDSAnschriftGerichtsfach
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            Return CType(Serializer.Deserialize(XmlReader.Create(sr)), TypeGDSAnschriftGerichtsfach)
        Finally
            If (sr Is Nothing) = False Then sr.Dispose()
        End Try
    End Function
    
    ''' <summary>
    ''' The stream stays open and is read from its current position.
    ''' </summary>
    Public Shared Function Deserialize(s As Stream) As TypeGDSAnschriftGerichtsfach
        Return CType(Serializer.Deserialize(s), TypeGDSAnschriftGerichtsfach)
    End Function
    
    Public Overridable Function SaveToFile(fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch e As System.Exception
            exception = e
            Return False
        End Try
    End Function
    
    ''' <summary>
    ''' Serializes first, so a failure leaves any existing file as it was, then creates or truncates
    ''' the file.
    ''' </summary>
    Public Overridable Sub SaveToFile(fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            Dim xml As String = Serialize()
            Dim info As FileInfo = New FileInfo(fileName)
            sw = info.CreateText()
            sw.WriteLine(xml)
            sw.Close()
        Finally
            If (sw Is Nothing) = False Then sw.Dispose()
        End Try
    End Sub
    
    ''' <summary>
    ''' Returns False, with obj Nothing, when the file cannot be opened or its content cannot be
    ''' parsed.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeGDSAnschriftGerichtsfach, ByRef exception As System.Exception) As Boolean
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
    
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeGDSAnschriftGerichtsfach) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Opens the file read-only, reads it completely and closes it before handing the text to
    ''' Deserialize.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String) As TypeGDSAnschriftGerichtsfach
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xml As String = sr.ReadToEnd()
            sr.Close()
            file.Close()
            Return Deserialize(xml)
        Finally
            If (file Is Nothing) = False Then file.Dispose()
            If (sr Is Nothing) = False Then sr.Dispose()
        End Try
    End Function
End Class

End Namespace
