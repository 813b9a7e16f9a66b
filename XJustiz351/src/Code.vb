' Holds a coded value (code, name, listURI and listVersionID) and converts it to and from XML in
' strings, streams and files using XmlSerializer. Code holds the four properties and the
' conversion methods. The four subclasses here inherit those properties and change only the XML
' type name and namespace; each keeps its own lazily built serializer, so its methods read and
' write that subtype as the root. Data goes from properties through Serialize to indented text and
' then through SaveToFile to disk; LoadFromFile reads the file text and hands it to
' Deserialize(String). The overloads with a ByRef exception parameter wrap a throwing overload and
' report failure as False instead of throwing.
Option Strict Off
Option Explicit On

Imports System
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization


''' <summary>
''' The XmlInclude list lets Code's serializer handle instances of these subclasses. Writing one
''' through Code adds an xsi:type naming the subtype, and reading such XML back yields the subclass
''' instance, which the CType to Code accepts.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://xoev.de/schemata/code/1_0"),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSPersonalstatut)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSRegisterzeichenTyp3)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSRegisterart)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSJustizvollzugTyp3)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSTelekommunikationszusatz)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSTelekommunikationsart)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSStaatenTyp3)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSRollenbezeichnungTyp3)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSRechtsformTyp3)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSGerichteTyp3)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSZinstyp)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSZinsberechnung)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSWaehrungTyp3)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSVerweistyp)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSVertraulichkeitsstufeTyp3)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSVAGFehlerTyp3)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSUrkundentypTyp3)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSTerminskategorie)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSTerminsart)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSTeilaktentyp)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSSprachen)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSSendungsprioritaetTyp3)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSSachgebietTyp3)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSRechtsmittelartTyp3)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSRVTraeger)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSPolizeibehoerdenTyp3)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSLastschrifttyp)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSKanzleiform)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSIntervall)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSINSOIRIFehlercodeTyp3)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSGeschlecht)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSForderungsteil)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSFehlercodesTyp3)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSFamilienstand)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSFachlicherZusammenhangTyp3)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSEreignisTyp3)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSEntscheidungsartTyp3)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSDokumenttypTyp3)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSDokumentklasseTyp3)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSDienstbezeichnungTyp3)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSDatentypTyp3)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSBundeslandTyp3)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSBestandteiltyp)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSBRISListOfRegistersTyp3)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSAusweisartTyp3)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSAuskunftVollstreckungssachenFehlerTyp3)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSAnschriftstyp)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSAktenzeichenart)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSAktentyp)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSAktenreferenzart)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeFehlerTyp4))>  _
Public Class Code
    
    ''' <summary>
    ''' Backing fields are Nothing until set. Nothing and an empty string are treated alike: the
    ''' matching ShouldSerialize method leaves the member out of the XML.
    ''' </summary>
    Private mcode As String
    
    Private mname As String
    
    Private mlistURI As String
    
    Private mlistVersionID As String
    
    ''' <summary>
    ''' Shared by all Code instances and filled on first use by SerializerXml. Each subclass
    ''' declares its own private field of this name, so a serializer built for Code is never reused
    ''' for a subtype root.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer
    
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' Maps to an unqualified child element of XML type token, so the element carries no namespace
    ''' prefix even though the containing type is namespaced.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="token")>  _
    Public Property code() As String
        Get
            Return Me.mcode
        End Get
        Set
            Me.mcode = value
        End Set
    End Property
    
    ''' <summary>
    ''' Also an unqualified child element, typed normalizedString; it follows code in the written
    ''' order.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="normalizedString")>  _
    Public Property name() As String
        Get
            Return Me.mname
        End Get
        Set
            Me.mname = value
        End Set
    End Property
    
    ''' <summary>
    ''' Written as an attribute rather than a child element, typed anyURI. The value is still kept
    ''' and returned as a plain string.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="anyURI")>  _
    Public Property listURI() As String
        Get
            Return Me.mlistURI
        End Get
        Set
            Me.mlistURI = value
        End Set
    End Property
    
    ''' <summary>
    ''' Second attribute, typed normalizedString; with NewLineOnAttributes it appears on its own
    ''' line next to listURI.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="normalizedString")>  _
    Public Property listVersionID() As String
        Get
            Return Me.mlistVersionID
        End Get
        Set
            Me.mlistVersionID = value
        End Set
    End Property
    
    ''' <summary>
    ''' Building an XmlSerializer is costly, so the first call creates it through
    ''' XmlSerializerFactory and later calls return the stored one. Serialize and every Deserialize
    ''' overload of Code reach the serializer only through this property.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = (New XmlSerializerFactory).CreateSerializer(GetType(Code))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' XmlSerializer looks for a public ShouldSerialize method named after a property and omits
    ''' that member when it returns False. For example, code = "" or Nothing produces no code
    ''' element at all. The four subclasses here inherit these rules unchanged.
    ''' </summary>
    Public Overridable Function ShouldSerializecode() As Boolean
        Return Not (String.IsNullOrEmpty(Me.code))
    End Function
    
    ''' <summary>
    ''' The same rule applies to name, so an instance with only code set serializes to a single
    ''' child element.
    ''' </summary>
    Public Overridable Function ShouldSerializename() As Boolean
        Return Not (String.IsNullOrEmpty(Me.name))
    End Function
    
    ''' <summary>
    ''' For attributes, the rule means an unset listURI writes no attribute, not an empty listURI=""
    ''' attribute.
    ''' </summary>
    Public Overridable Function ShouldSerializelistURI() As Boolean
        Return Not (String.IsNullOrEmpty(Me.listURI))
    End Function
    
    Public Overridable Function ShouldSerializelistVersionID() As Boolean
        Return Not (String.IsNullOrEmpty(Me.listVersionID))
    End Function
    
    ''' <summary>
    ''' Writes the object into an in-memory buffer with two-space indentation and each attribute on
    ''' its own line. It then reads the buffer back as text.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim sr As System.IO.StreamReader = Nothing
        Dim ms As System.IO.MemoryStream = Nothing
        Dim xmltext As String
        Try 
            ms = New System.IO.MemoryStream
            Dim settings As New XmlWriterSettings()
            settings.Indent = true
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = true
            ' The writer targets the MemoryStream as bytes, so the XML declaration it emits names
            ' the writer's UTF-8 encoding rather than UTF-16 as a string-based writer would.
            Dim writer As System.Xml.XmlWriter = system.Xml.XmlWriter.Create(ms, Settings)
            ' Binds to Code's own SerializerXml. A subclass instance passed here is written
            ' through the include list, using Code's serializer and an xsi:type attribute.
            SerializerXml.Serialize(writer, Me)
            ' Rewinding is required: without it the StreamReader would start at the end of the
            ' written bytes and return an empty string.
            ms.Seek(0, SeekOrigin.Begin)
            sr = New System.IO.StreamReader(ms)
            xmltext = sr.ReadToEnd
        Finally
            ' Disposing the StreamReader also closes the MemoryStream beneath it, so the later
            ' Dispose on ms has nothing left to release. That call matters only when the reader
            ' was never created.
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
            If (Not (ms) Is Nothing) Then
                ms.Dispose
            End If
        End Try
        ' This line is reached only when nothing inside the Try threw, so xmltext has been
        ' assigned by then.
        Return xmltext
    End Function
    
    ''' <summary>
    ''' Non-throwing form. obj and exception are cleared first, so on failure obj is Nothing and
    ''' exception holds the cause. It returns True only when parsing and the cast both succeeded.
    ''' </summary>
    Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As Code, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = Deserialize(input)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Drops the exception detail, so the caller learns only success (True) or failure (False, with
    ''' obj Nothing).
    ''' </summary>
    Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As Code) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Parses a complete XML string. A Nothing input makes the StringReader constructor throw
    ''' ArgumentNullException. Malformed XML or an unexpected root element comes out of the
    ''' serializer as InvalidOperationException. Both exceptions propagate to the caller.
    ''' </summary>
    Public Overloads Shared Function Deserialize(ByVal input As String) As Code
        Dim sr As System.IO.StringReader = Nothing
        Try 
            sr = New System.IO.StringReader(input)
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)),Code)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Reads from the stream's current position without going through XmlReader.Create. The stream
    ''' is not disposed here, so closing it stays with the caller.
    ''' </summary>
    Public Overloads Shared Function Deserialize(ByVal s As System.IO.Stream) As Code
        Return CType(SerializerXml.Deserialize(s),Code)
    End Function
    
    ''' <summary>
    ''' Calls the one-argument SaveToFile through virtual dispatch, so an override of that overload
    ''' is what runs. Any IO or serialization exception becomes a False result.
    ''' </summary>
    Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try 
            SaveToFile(fileName)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Serializes before touching the disk, so a serialization error leaves an existing file
    ''' unchanged. CreateText then creates the file, or truncates an existing one, and writes UTF-8
    ''' text, which matches the encoding named in the XML declaration.
    ''' </summary>
    Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
        Dim sw As System.IO.StreamWriter = Nothing
        Try 
            Dim xml As String = Serialize
            Dim fi As FileInfo = New FileInfo(fileName)
            sw = fi.CreateText
            ' WriteLine adds a line break after the XML, so the file holds the Serialize result
            ' plus one trailing newline.
            sw.WriteLine(xml)
            ' Close flushes the text to disk. The Dispose in Finally covers the path where
            ' WriteLine throws before Close runs.
            sw.Close
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' obj and exception are reset before the attempt, so a missing file or bad XML leaves obj as
    ''' Nothing with the cause in exception.
    ''' </summary>
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As Code, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = LoadFromFile(fileName)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Convenience form that discards the exception and returns only the success flag.
    ''' </summary>
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As Code) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' FileMode.Open with read access means a missing file throws FileNotFoundException; no file is
    ''' created. The whole file is read into a string and both streams are closed before parsing, so
    ''' the file is no longer held open while the XML is deserialized.
    ''' </summary>
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String) As Code
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim xml As String = sr.ReadToEnd
            sr.Close
            fs.Close
            ' Goes through the string overload, so file content is parsed with XmlReader.Create
            ' and fails in the same ways as a string would.
            Return Deserialize(xml)
        Finally
            ' Dispose after Close does no further work. These calls matter only when opening the
            ' reader or ReadToEnd throws before the Close calls run.
            If (Not (fs) Is Nothing) Then
                fs.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
End Class

''' <summary>
''' Personalstatut variant of Code. It inherits the four properties and their omit-when-empty rules,
''' and maps them to its own XML type name in a separate namespace. It also appears in Code's
''' include list.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.GDS.Personalstatut", Namespace:="http://www.xjustiz.de")>  _
Public Class CodeGDSPersonalstatut
    Inherits Code
    
    ''' <summary>
    ''' Distinct from Code's private field of the same name. It holds a serializer whose root type
    ''' is this subclass.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer
    
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' Created on first access and reused afterwards. The type passed to CreateSerializer is this
    ''' class, so the subtype's XML type name governs reading and writing.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If (CodeGDSPersonalstatut._serializerXml Is Nothing) Then
                CodeGDSPersonalstatut._serializerXml = (New XmlSerializerFactory).CreateSerializer(GetType(CodeGDSPersonalstatut))
            End If
            Return CodeGDSPersonalstatut._serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Declared Overridable without Overrides, so it hides Code.Serialize rather than overriding
    ''' it. A call on a variable typed as Code runs the base method and writes through Code's
    ''' serializer with xsi:type, while a call typed as this class uses the subtype's own
    ''' serializer.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim sr As System.IO.StreamReader = Nothing
        Dim ms As System.IO.MemoryStream = Nothing
        Dim xmltext As String
        Try 
            ms = New System.IO.MemoryStream
            Dim settings As New XmlWriterSettings()
            settings.Indent = true
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = true
            Dim writer As System.Xml.XmlWriter = system.Xml.XmlWriter.Create(ms, Settings)
            ' The unqualified SerializerXml resolves to this class's private property, not Code's.
            SerializerXml.Serialize(writer, Me)
            ms.Seek(0, SeekOrigin.Begin)
            sr = New System.IO.StreamReader(ms)
            xmltext = sr.ReadToEnd
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
            If (Not (ms) Is Nothing) Then
                ms.Dispose
            End If
        End Try
        Return xmltext
    End Function
    
    ''' <summary>
    ''' obj is typed as the subtype, so after a True result the caller can use it without a cast. On
    ''' failure it is Nothing.
    ''' </summary>
    Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGDSPersonalstatut, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = CodeGDSPersonalstatut.Deserialize(input)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGDSPersonalstatut) As Boolean
        Dim exception As System.Exception = Nothing
        Return CodeGDSPersonalstatut.Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Same parsing steps as the base overload, but with this class's serializer. The CType narrows
    ''' the serializer's Object result to the subtype.
    ''' </summary>
    Public Overloads Shared Function Deserialize(ByVal input As String) As CodeGDSPersonalstatut
        Dim sr As System.IO.StringReader = Nothing
        Try 
            sr = New System.IO.StringReader(input)
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)),CodeGDSPersonalstatut)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' The caller positions and closes the stream; this overload only reads from it.
    ''' </summary>
    Public Overloads Shared Function Deserialize(ByVal s As System.IO.Stream) As CodeGDSPersonalstatut
        Return CType(SerializerXml.Deserialize(s),CodeGDSPersonalstatut)
    End Function
    
    Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try 
            SaveToFile(fileName)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' The unqualified Serialize inside this class binds to the hiding member above, so the file
    ''' gets the subtype-rooted XML.
    ''' </summary>
    Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
        Dim sw As System.IO.StreamWriter = Nothing
        Try 
            Dim xml As String = Serialize
            Dim fi As FileInfo = New FileInfo(fileName)
            sw = fi.CreateText
            sw.WriteLine(xml)
            sw.Close
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose
            End If
        End Try
    End Sub
    
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSPersonalstatut, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = CodeGDSPersonalstatut.LoadFromFile(fileName)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSPersonalstatut) As Boolean
        Dim exception As System.Exception = Nothing
        Return CodeGDSPersonalstatut.LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' The unqualified Deserialize(xml) binds to this class's String overload, which returns the
    ''' subtype; Code's overload with the same signature is hidden here.
    ''' </summary>
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String) As CodeGDSPersonalstatut
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim xml As String = sr.ReadToEnd
            sr.Close
            fs.Close
            Return Deserialize(xml)
        Finally
            If (Not (fs) Is Nothing) Then
                fs.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
End Class

''' <summary>
''' Registerzeichen variant of Code. It adds no members of its own beyond a separate serializer and
''' typed wrappers, and carries its own XML type name and namespace.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.GDS.Registerzeichen.Typ3", Namespace:="http://www.xjustiz.de")>  _
Public Class CodeGDSRegisterzeichenTyp3
    Inherits Code
    
    ''' <summary>
    ''' This class's private serializer slot, independent of Code's and of the other subclasses'
    ''' slots.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer
    
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' The first call builds a serializer for this class; later calls reuse it for both Serialize
    ''' and every Deserialize overload here.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If (CodeGDSRegisterzeichenTyp3._serializerXml Is Nothing) Then
                CodeGDSRegisterzeichenTyp3._serializerXml = (New XmlSerializerFactory).CreateSerializer(GetType(CodeGDSRegisterzeichenTyp3))
            End If
            Return CodeGDSRegisterzeichenTyp3._serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Hides Code.Serialize. Which method runs depends on the declared type of the reference: Code
    ''' gives base output with xsi:type, and this class gives subtype-rooted output.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim sr As System.IO.StreamReader = Nothing
        Dim ms As System.IO.MemoryStream = Nothing
        Dim xmltext As String
        Try 
            ms = New System.IO.MemoryStream
            Dim settings As New XmlWriterSettings()
            settings.Indent = true
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = true
            Dim writer As System.Xml.XmlWriter = system.Xml.XmlWriter.Create(ms, Settings)
            SerializerXml.Serialize(writer, Me)
            ' Rewinding to the start is what lets the StreamReader see the bytes just written.
            ms.Seek(0, SeekOrigin.Begin)
            sr = New System.IO.StreamReader(ms)
            xmltext = sr.ReadToEnd
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
            If (Not (ms) Is Nothing) Then
                ms.Dispose
            End If
        End Try
        Return xmltext
    End Function
    
    ''' <summary>
    ''' Catches every exception from the string overload, so invalid input yields False rather than
    ''' a thrown error.
    ''' </summary>
    Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGDSRegisterzeichenTyp3, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = CodeGDSRegisterzeichenTyp3.Deserialize(input)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGDSRegisterzeichenTyp3) As Boolean
        Dim exception As System.Exception = Nothing
        Return CodeGDSRegisterzeichenTyp3.Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' StringReader over the input, then XmlReader.Create over that reader. A Nothing input throws
    ''' before the serializer is reached.
    ''' </summary>
    Public Overloads Shared Function Deserialize(ByVal input As String) As CodeGDSRegisterzeichenTyp3
        Dim sr As System.IO.StringReader = Nothing
        Try 
            sr = New System.IO.StringReader(input)
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)),CodeGDSRegisterzeichenTyp3)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Leaves the stream open, and its position past the consumed XML, for the caller.
    ''' </summary>
    Public Overloads Shared Function Deserialize(ByVal s As System.IO.Stream) As CodeGDSRegisterzeichenTyp3
        Return CType(SerializerXml.Deserialize(s),CodeGDSRegisterzeichenTyp3)
    End Function
    
    ''' <summary>
    ''' Dispatches to the one-argument SaveToFile, whose unqualified Serialize here binds to this
    ''' class's method.
    ''' </summary>
    Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try 
            SaveToFile(fileName)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Serialization runs first; only a successful result causes the target file to be created or
    ''' truncated.
    ''' </summary>
    Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
        Dim sw As System.IO.StreamWriter = Nothing
        Try 
            Dim xml As String = Serialize
            Dim fi As FileInfo = New FileInfo(fileName)
            sw = fi.CreateText
            sw.WriteLine(xml)
            sw.Close
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose
            End If
        End Try
    End Sub
    
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSRegisterzeichenTyp3, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = CodeGDSRegisterzeichenTyp3.LoadFromFile(fileName)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSRegisterzeichenTyp3) As Boolean
        Dim exception As System.Exception = Nothing
        Return CodeGDSRegisterzeichenTyp3.LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Opens for read only; reading finishes and both streams close before parsing begins.
    ''' </summary>
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String) As CodeGDSRegisterzeichenTyp3
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim xml As String = sr.ReadToEnd
            sr.Close
            fs.Close
            ' Resolves to this class's String overload, which returns the subtype rather than
            ' Code.
            Return Deserialize(xml)
        Finally
            If (Not (fs) Is Nothing) Then
                fs.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
End Class

''' <summary>
''' Registerart variant of Code. It inherits the four properties and their omit-when-empty rules
''' unchanged and differs only in XML type name, namespace and its own serializer.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.GDS.Registerart", Namespace:="http://www.xjustiz.de")>  _
Public Class CodeGDSRegisterart
    Inherits Code
    
    ''' <summary>
    ''' Private to this class, so it never collides with Code's field of the same name.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer
    
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' Built once on first use from this class's type; later calls return the stored instance.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If (CodeGDSRegisterart._serializerXml Is Nothing) Then
                CodeGDSRegisterart._serializerXml = (New XmlSerializerFactory).CreateSerializer(GetType(CodeGDSRegisterart))
            End If
            Return CodeGDSRegisterart._serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Hides rather than overrides Code.Serialize. Calling it through a Code-typed variable runs
    ''' the base method instead of this one.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim sr As System.IO.StreamReader = Nothing
        Dim ms As System.IO.MemoryStream = Nothing
        Dim xmltext As String
        Try 
            ms = New System.IO.MemoryStream
            Dim settings As New XmlWriterSettings()
            settings.Indent = true
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = true
            Dim writer As System.Xml.XmlWriter = system.Xml.XmlWriter.Create(ms, Settings)
            ' Uses the Registerart serializer, so the written root is this subtype and not Code
            ' with xsi:type.
            SerializerXml.Serialize(writer, Me)
            ms.Seek(0, SeekOrigin.Begin)
            sr = New System.IO.StreamReader(ms)
            xmltext = sr.ReadToEnd
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
            If (Not (ms) Is Nothing) Then
                ms.Dispose
            End If
        End Try
        Return xmltext
    End Function
    
    ''' <summary>
    ''' Resets obj and exception on entry; after a False result obj is Nothing.
    ''' </summary>
    Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGDSRegisterart, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = CodeGDSRegisterart.Deserialize(input)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGDSRegisterart) As Boolean
        Dim exception As System.Exception = Nothing
        Return CodeGDSRegisterart.Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Input text passes through a StringReader and an XmlReader; serializer errors propagate from
    ''' this overload unchanged.
    ''' </summary>
    Public Overloads Shared Function Deserialize(ByVal input As String) As CodeGDSRegisterart
        Dim sr As System.IO.StringReader = Nothing
        Try 
            sr = New System.IO.StringReader(input)
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)),CodeGDSRegisterart)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
    
    Public Overloads Shared Function Deserialize(ByVal s As System.IO.Stream) As CodeGDSRegisterart
        Return CType(SerializerXml.Deserialize(s),CodeGDSRegisterart)
    End Function
    
    ''' <summary>
    ''' Wraps the throwing SaveToFile; IO errors such as a missing directory or denied access come
    ''' back through exception.
    ''' </summary>
    Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try 
            SaveToFile(fileName)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' CreateText overwrites an existing file, so the previous content is lost once writing starts.
    ''' </summary>
    Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
        Dim sw As System.IO.StreamWriter = Nothing
        Try 
            Dim xml As String = Serialize
            Dim fi As FileInfo = New FileInfo(fileName)
            sw = fi.CreateText
            sw.WriteLine(xml)
            sw.Close
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose
            End If
        End Try
    End Sub
    
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSRegisterart, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = CodeGDSRegisterart.LoadFromFile(fileName)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSRegisterart) As Boolean
        Dim exception As System.Exception = Nothing
        Return CodeGDSRegisterart.LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' FileMode.Open requires the file to exist; otherwise the thrown exception reaches the caller
    ''' or the wrapper above.
    ''' </summary>
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String) As CodeGDSRegisterart
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim xml As String = sr.ReadToEnd
            sr.Close
            fs.Close
            Return Deserialize(xml)
        Finally
            If (Not (fs) Is Nothing) Then
                fs.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
End Class

''' <summary>
''' Justizvollzug variant of Code. It inherits the four properties and gives them its own XML type
''' name and namespace, with serializer-backed conversion methods typed to this class.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.GDS.Justizvollzug.Typ3", Namespace:="http://www.xjustiz.de")>  _
Public Class CodeGDSJustizvollzugTyp3
    Inherits Code
    
    ''' <summary>
    ''' Holds this subclass's serializer, separate from Code's and from its sibling subclasses.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer
    
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' Lazily created on first use from this class's type; later calls reuse it.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If (CodeGDSJustizvollzugTyp3._serializerXml Is Nothing) Then
                CodeGDSJustizvollzugTyp3._serializerXml = (New XmlSerializerFactory).CreateSerializer(GetType(CodeGDSJustizvollzugTyp3))
            End If
            Return CodeGDSJustizvollzugTyp3._serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Hides Code.Serialize. A call through this class's type writes with the Justizvollzug
    ''' serializer, while a call through a Code-typed reference writes base XML with xsi:type.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim sr As System.IO.StreamReader = Nothing
        Dim ms As System.IO.MemoryStream = Nothing
        Dim xmltext As String
        Try 
            ms = New System.IO.MemoryStream
            Dim settings As New XmlWriterSettings()
            settings.Indent = true
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = true
            Dim writer As System.Xml.XmlWriter = system.Xml.XmlWriter.Create(ms, Settings)
            SerializerXml.Serialize(writer, Me)
            ms.Seek(0, SeekOrigin.Begin)
            sr = New System.IO.StreamReader(ms)
            xmltext = sr.ReadToEnd
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
            If (Not (ms) Is Nothing) Then
                ms.Dispose
            End If
        End Try
        Return xmltext
    End Function
    
    ''' <summary>
    ''' Failure of any kind yields False, obj Nothing and the cause in exception; success yields
    ''' True and a typed instance.
    ''' </summary>
    Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGDSJustizvollzugTyp3, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = CodeGDSJustizvollzugTyp3.Deserialize(input)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGDSJustizvollzugTyp3) As Boolean
        Dim exception As System.Exception = Nothing
        Return CodeGDSJustizvollzugTyp3.Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' A Nothing input throws ArgumentNullException from the StringReader. Malformed XML throws
    ''' InvalidOperationException from the serializer. Neither is caught here.
    ''' </summary>
    Public Overloads Shared Function Deserialize(ByVal input As String) As CodeGDSJustizvollzugTyp3
        Dim sr As System.IO.StringReader = Nothing
        Try 
            sr = New System.IO.StringReader(input)
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)),CodeGDSJustizvollzugTyp3)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Neither rewinds nor closes the stream; reading starts wherever the caller left it.
    ''' </summary>
    Public Overloads Shared Function Deserialize(ByVal s As System.IO.Stream) As CodeGDSJustizvollzugTyp3
        Return CType(SerializerXml.Deserialize(s),CodeGDSJustizvollzugTyp3)
    End Function
    
    Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try 
            SaveToFile(fileName)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Writes the indented XML plus one trailing line break; an exception from Serialize stops
    ''' before any file is opened.
    ''' </summary>
    Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
        Dim sw As System.IO.StreamWriter = Nothing
        Try 
            Dim xml As String = Serialize
            Dim fi As FileInfo = New FileInfo(fileName)
            sw = fi.CreateText
            sw.WriteLine(xml)
            sw.Close
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose
            End If
        End Try
    End Sub
    
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSJustizvollzugTyp3, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = CodeGDSJustizvollzugTyp3.LoadFromFile(fileName)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSJustizvollzugTyp3) As Boolean
        Dim exception As System.Exception = Nothing
        Return CodeGDSJustizvollzugTyp3.LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Reads the entire file as text and closes it before the string overload parses it, so a parse
    ''' error does not leave the file open.
    ''' </summary>
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String) As CodeGDSJustizvollzugTyp3
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim xml As String = sr.ReadToEnd
            sr.Close
            fs.Close
            Return Deserialize(xml)
        Finally
            If (Not (fs) Is Nothing) Then
                fs.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
End Class
