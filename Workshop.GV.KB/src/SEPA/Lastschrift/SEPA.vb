' Maps parts of a SEPA direct-debit message in the ISO 20022 pain.008.001.02 namespace to classes
' that XmlSerializer can read and write, and every class carries the same set of helpers.
' Serialize turns an instance into an XML string through a lazily built XmlSerializer that is
' cached per class and shared by all its instances. SaveToFile writes that string to disk.
' LoadFromFile reads a whole file into a string and hands it to Deserialize, so file input and
' string input are parsed the same way. The Boolean overloads wrap the throwing ones and report
' failure through a ByRef exception instead. Parts nest through properties: a branch holds a
' financial institution identification, which holds either a BIC string or an OthrIdentification,
' and a cash account holds an account identification and a currency.
Imports System.Xml.Serialization
Imports System.IO
Imports System.Xml

Namespace SEPA.Lastschrift

''' <summary>
''' Holds a single optional code in Cd. The XmlType attribute puts its elements in the
''' pain.008.001.02 namespace, so elements in any other namespace are not mapped to Cd when reading.
''' </summary>
<Serializable()> 
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0")> 
<System.Diagnostics.DebuggerStepThroughAttribute()> 
<System.ComponentModel.DesignerCategoryAttribute("code")> 
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.001.02")> 
Public Class LocalInstrumentSEPA

    '-----------------------------------------------------
    'SERIALIZABLE PROPERITES
    '-----------------------------------------------------
    Private mcd As String
    ''' <summary>
    ''' Plain pass-through to mcd with no validation, so any string, including Nothing, is accepted
    ''' and is only filtered out at write time by ShouldSerializeCd.
    ''' </summary>
    Public Property Cd() As String
        Set
            Me.mcd = Value
        End Set
        Get
            Return Me.mcd
        End Get
    End Property



    '-----------------------------------------------------
    'XML SerIALIZATION
    '-----------------------------------------------------
    Public Overridable Function ShouldSerializeCd() As Boolean
        ' XmlSerializer calls this before writing Cd. Returning False for both Nothing and ""
        ' means an empty code produces no <Cd> element at all rather than an empty one; for
        ' example, Cd = "" serializes to the bare root element.
        Return Not String.IsNullOrEmpty(Me.Cd)
    End Function

    ''' <summary>
    ''' Writes the object into a memory stream with the cached serializer, then rewinds and reads
    ''' the bytes back as text. The result starts with an XML declaration and its root element is
    ''' named after the class, since no XmlRoot attribute overrides that name.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing

        Try
            ms = New MemoryStream
            ' Default settings are used, so the writer emits UTF-8 with an XML declaration and
            ' does no indenting.
            Dim xws As New XmlWriterSettings
            Dim xw As XmlWriter = XmlWriter.Create(ms, xws)
            LocalInstrumentSEPA.Serializer.Serialize(xw, Me)
            ' The writer leaves the stream positioned after the last byte; without rewinding,
            ' ReadToEnd would return an empty string.
            ms.Seek(0, SeekOrigin.Begin)

            sr = New StreamReader(ms)

            Return sr.ReadToEnd
        Finally
            ' Both the reader and the stream are disposed even when serialization throws, and the
            ' exception still propagates to the caller.
            If sr IsNot Nothing Then
                sr.Dispose()
            End If

            If ms IsNot Nothing Then
                ms.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' One serializer per class, shared by all instances and built on first use, because
    ''' constructing an XmlSerializer for a type is costly to repeat on every call.
    ''' </summary>
    Private Shared sSerializer As Xml.Serialization.XmlSerializer
    Private Shared ReadOnly Property Serializer() As Xml.Serialization.XmlSerializer
        Get
            ' The first call to any method that serializes or parses triggers creation; every
            ' later call reuses the stored instance.
            If LocalInstrumentSEPA.sSerializer Is Nothing Then
                LocalInstrumentSEPA.sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(LocalInstrumentSEPA))
            End If
            Return LocalInstrumentSEPA.sSerializer
        End Get
    End Property

    ''' <summary>
    ''' Non-throwing form. obj and exception are cleared first, so on failure the caller sees obj =
    ''' Nothing plus the caught exception, never leftovers from an earlier call. Returns True only
    ''' when parsing succeeded.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As LocalInstrumentSEPA, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LocalInstrumentSEPA.Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same as the three-argument form but discards the exception, leaving only the Boolean and obj
    ''' to tell success from failure.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As LocalInstrumentSEPA) As Boolean
        Dim exception As Exception = Nothing
        Return LocalInstrumentSEPA.Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Parses an XML string. Nothing makes StringReader throw, and an empty string, malformed XML
    ''' or a root element that does not belong to this class makes parsing throw. Callers who want a
    ''' flag instead should use the ByRef overloads.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As LocalInstrumentSEPA
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            Return CType(LocalInstrumentSEPA.Serializer.Deserialize(Xml.XmlReader.Create(sr)), LocalInstrumentSEPA)
        Finally
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Reads from a caller-supplied stream starting at its current position. The stream is neither
    ''' rewound nor closed here, so the caller keeps ownership of it.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As LocalInstrumentSEPA
        Return CType(LocalInstrumentSEPA.Serializer.Deserialize(s), LocalInstrumentSEPA)
    End Function

    ''' <summary>
    ''' Wraps SaveToFile so that any serialization or I/O error comes back through exception with a
    ''' False result instead of being thrown.
    ''' </summary>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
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
    ''' The XML is built in full before the file is opened, so a serialization failure leaves any
    ''' existing file untouched.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            Dim xml As String = Me.Serialize
            Dim fi As System.IO.FileInfo = New System.IO.FileInfo(fileName)

            ' CreateText opens the file for UTF-8 text, creating it or truncating existing
            ' contents. A missing directory or denied access throws here.
            sw = fi.CreateText
            ' WriteLine adds a line break after the document, so the saved file ends with a
            ' newline that the string from Serialize does not have.
            sw.WriteLine(xml)
            sw.Close()
        Finally
            ' Close runs on success; this Dispose covers the path where WriteLine throws, and
            ' after Close it does nothing further.
            If sw IsNot Nothing Then
                sw.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as the Deserialize wrappers: both outputs are cleared first, the exception is
    ''' captured, and the result is True only on success.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As LocalInstrumentSEPA, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LocalInstrumentSEPA.LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As LocalInstrumentSEPA) As Boolean
        Dim exception As Exception = Nothing
        Return LocalInstrumentSEPA.LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Reads the whole file into memory and then parses it through Deserialize(String), so file
    ''' input goes through exactly the same checks as string input.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As LocalInstrumentSEPA
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' FileMode.Open requires an existing file and throws if it is missing. Access is
            ' read-only, so loading never changes the file.
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim xml As String = sr.ReadToEnd()
            ' Both are closed before parsing, which releases the file handle even if the XML then
            ' proves invalid. The Finally disposals repeat this for the path where reading throws.
            sr.Close()
            fs.Close()

            Return LocalInstrumentSEPA.Deserialize(xml)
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
''' Same shape as LocalInstrumentSEPA: a single optional code in Cd, with its own cached serializer,
''' so when serialized alone its root element is named CategoryPurposeSEPA.
''' </summary>
<Serializable()> 
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0")> 
<System.Diagnostics.DebuggerStepThroughAttribute()> 
<System.ComponentModel.DesignerCategoryAttribute("code")> 
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.001.02")> 
Public Class CategoryPurposeSEPA

    '-----------------------------------------------------
    'SERIALIZABLE PROPERITES
    '-----------------------------------------------------
    Private mcd As String
    ''' <summary>
    ''' Stores the code exactly as given; no trimming, case change or length check happens here.
    ''' </summary>
    Public Property Cd() As String
        Set
            Me.mcd = Value
        End Set
        Get
            Return Me.mcd
        End Get
    End Property



    '-----------------------------------------------------
    'XML SerIALIZATION
    '-----------------------------------------------------
    Public Overridable Function ShouldSerializeCd() As Boolean
        ' Nothing and "" are treated alike: either one drops the <Cd> element from the output.
        Return Not String.IsNullOrEmpty(Me.Cd)
    End Function

    ''' <summary>
    ''' Produces a standalone document with this class as root. When the object is written as part
    ''' of another object, its element name comes from that object's property instead.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing

        Try
            ms = New MemoryStream
            Dim xws As New XmlWriterSettings
            Dim xw As XmlWriter = XmlWriter.Create(ms, xws)
            CategoryPurposeSEPA.Serializer.Serialize(xw, Me)
            ' Rewinding is required before reading back, because the writer's position is at the
            ' end of what it wrote.
            ms.Seek(0, SeekOrigin.Begin)

            sr = New StreamReader(ms)

            Return sr.ReadToEnd
        Finally
            If sr IsNot Nothing Then
                sr.Dispose()
            End If

            If ms IsNot Nothing Then
                ms.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Kept separate from the other classes' caches, since each serializer is built for exactly one
    ''' root type.
    ''' </summary>
    Private Shared sSerializer As Xml.Serialization.XmlSerializer
    Private Shared ReadOnly Property Serializer() As Xml.Serialization.XmlSerializer
        Get
            If CategoryPurposeSEPA.sSerializer Is Nothing Then
                CategoryPurposeSEPA.sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(CategoryPurposeSEPA))
            End If
            Return CategoryPurposeSEPA.sSerializer
        End Get
    End Property

    ''' <summary>
    ''' Returns False with the exception instead of throwing, and obj stays Nothing on failure.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CategoryPurposeSEPA, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = CategoryPurposeSEPA.Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CategoryPurposeSEPA) As Boolean
        Dim exception As Exception = Nothing
        Return CategoryPurposeSEPA.Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Throws on Nothing, empty or malformed input, and on XML whose root element is not this
    ''' class.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As CategoryPurposeSEPA
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            Return CType(CategoryPurposeSEPA.Serializer.Deserialize(Xml.XmlReader.Create(sr)), CategoryPurposeSEPA)
        Finally
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' The caller keeps ownership of s; it is read from its current position and left open.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As CategoryPurposeSEPA
        Return CType(CategoryPurposeSEPA.Serializer.Deserialize(s), CategoryPurposeSEPA)
    End Function

    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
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
    ''' Serializes first, then overwrites fileName; nothing is written if serialization throws.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            Dim xml As String = Me.Serialize
            Dim fi As System.IO.FileInfo = New System.IO.FileInfo(fileName)

            sw = fi.CreateText
            sw.WriteLine(xml)
            sw.Close()
        Finally
            If sw IsNot Nothing Then
                sw.Dispose()
            End If
        End Try
    End Sub

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CategoryPurposeSEPA, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = CategoryPurposeSEPA.LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CategoryPurposeSEPA) As Boolean
        Dim exception As Exception = Nothing
        Return CategoryPurposeSEPA.LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Reads the whole file, then parses the string. A missing file throws from the FileStream
    ''' constructor before any parsing starts.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As CategoryPurposeSEPA
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim xml As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()

            Return CategoryPurposeSEPA.Deserialize(xml)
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
''' Wraps a FinancialInstitutionIdentificationSEPA3 under FinInstnId. Unlike the code-only classes,
''' it creates that child on demand, so reading the property never yields Nothing.
''' </summary>
<Serializable()> 
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0")> 
<System.Diagnostics.DebuggerStepThroughAttribute()> 
<System.ComponentModel.DesignerCategoryAttribute("code")> 
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.001.02")> 
Public Class BranchAndFinancialInstitutionIdentificationSEPA3

    '-----------------------------------------------------
    'SERIALIZABLE PROPERITES
    '-----------------------------------------------------
    Private mfinInstnId As FinancialInstitutionIdentificationSEPA3
    ''' <summary>
    ''' The getter creates an empty child on first read, so code such as x.FinInstnId.Item = value
    ''' works without a Nothing check. Setting Nothing is allowed, and the next read then creates a
    ''' fresh empty child.
    ''' </summary>
    Public Property FinInstnId() As FinancialInstitutionIdentificationSEPA3
        Set
            Me.mfinInstnId = Value
        End Set
        Get
            If Me.mfinInstnId Is Nothing Then
                Me.mfinInstnId = New FinancialInstitutionIdentificationSEPA3()
            End If
            Return Me.mfinInstnId
        End Get
    End Property



    '-----------------------------------------------------
    'XML SerIALIZATION
    '-----------------------------------------------------
    Public Overridable Function ShouldSerializeFinInstnId() As Boolean
        ' Tests the backing field rather than the property, so this check does not run the lazy
        ' getter and create a child. An instance whose FinInstnId was never read or set writes no
        ' <FinInstnId> element, while one that was only read writes an empty element, because its
        ' Item is Nothing.
        Return Not System.Object.Equals(Me.mfinInstnId, Nothing)
    End Function

    Public Overridable Function Serialize() As String
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing

        Try
            ms = New MemoryStream
            Dim xws As New XmlWriterSettings
            Dim xw As XmlWriter = XmlWriter.Create(ms, xws)
            ' ShouldSerializeFinInstnId is consulted during this call, so whether the child
            ' element appears depends on the field's state at this moment.
            BranchAndFinancialInstitutionIdentificationSEPA3.Serializer.Serialize(xw, Me)
            ms.Seek(0, SeekOrigin.Begin)

            sr = New StreamReader(ms)

            Return sr.ReadToEnd
        Finally
            If sr IsNot Nothing Then
                sr.Dispose()
            End If

            If ms IsNot Nothing Then
                ms.Dispose()
            End If
        End Try
    End Function

    Private Shared sSerializer As Xml.Serialization.XmlSerializer
    ''' <summary>
    ''' Lazily built serializer for this class, reused across all instances after first use.
    ''' </summary>
    Private Shared ReadOnly Property Serializer() As Xml.Serialization.XmlSerializer
        Get
            If BranchAndFinancialInstitutionIdentificationSEPA3.sSerializer Is Nothing Then
                BranchAndFinancialInstitutionIdentificationSEPA3.sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(BranchAndFinancialInstitutionIdentificationSEPA3))
            End If
            Return BranchAndFinancialInstitutionIdentificationSEPA3.sSerializer
        End Get
    End Property

    ''' <summary>
    ''' Non-throwing parse. The outputs are reset before the attempt, and False means exception
    ''' holds the cause.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As BranchAndFinancialInstitutionIdentificationSEPA3, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = BranchAndFinancialInstitutionIdentificationSEPA3.Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As BranchAndFinancialInstitutionIdentificationSEPA3) As Boolean
        Dim exception As Exception = Nothing
        Return BranchAndFinancialInstitutionIdentificationSEPA3.Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' When the &lt;FinInstnId&gt; element is present, parsing assigns the child through the
    ''' setter. When the element is absent, the field stays Nothing until the property is first
    ''' read.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As BranchAndFinancialInstitutionIdentificationSEPA3
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            Return CType(BranchAndFinancialInstitutionIdentificationSEPA3.Serializer.Deserialize(Xml.XmlReader.Create(sr)), BranchAndFinancialInstitutionIdentificationSEPA3)
        Finally
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Reads from the current position of s and leaves the stream open for the caller.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As BranchAndFinancialInstitutionIdentificationSEPA3
        Return CType(BranchAndFinancialInstitutionIdentificationSEPA3.Serializer.Deserialize(s), BranchAndFinancialInstitutionIdentificationSEPA3)
    End Function

    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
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
    ''' Overwrites fileName with the serialized XML plus a trailing newline; a serialization error
    ''' throws before the file is touched.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            Dim xml As String = Me.Serialize
            Dim fi As System.IO.FileInfo = New System.IO.FileInfo(fileName)

            sw = fi.CreateText
            sw.WriteLine(xml)
            sw.Close()
        Finally
            If sw IsNot Nothing Then
                sw.Dispose()
            End If
        End Try
    End Sub

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As BranchAndFinancialInstitutionIdentificationSEPA3, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = BranchAndFinancialInstitutionIdentificationSEPA3.LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As BranchAndFinancialInstitutionIdentificationSEPA3) As Boolean
        Dim exception As Exception = Nothing
        Return BranchAndFinancialInstitutionIdentificationSEPA3.LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Loads by reading the full text first, then parsing it, so a truncated or non-XML file fails
    ''' in Deserialize rather than while reading.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As BranchAndFinancialInstitutionIdentificationSEPA3
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim xml As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()

            Return BranchAndFinancialInstitutionIdentificationSEPA3.Deserialize(xml)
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
''' Holds one choice in Item, either a BIC given as a String or an OthrIdentification. The XML
''' element name tells the two apart.
''' </summary>
<Serializable()> 
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0")> 
<System.Diagnostics.DebuggerStepThroughAttribute()> 
<System.ComponentModel.DesignerCategoryAttribute("code")> 
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.001.02")> 
Public Class FinancialInstitutionIdentificationSEPA3

    '-----------------------------------------------------
    'SERIALIZABLE PROPERITES
    '-----------------------------------------------------
    Private mitem As Object
    ''' <summary>
    ''' The two XmlElement attributes map runtime type to element name. A String s is written as
    ''' &lt;BIC&gt;s&lt;/BIC&gt; and an OthrIdentification as &lt;Othr&gt;, and on reading the
    ''' element name decides which type is created. A value of any other type cannot be mapped, so
    ''' serializing it throws. Nothing writes neither element.
    ''' </summary>
    <XmlElement("BIC", GetType(String)),  _
     XmlElement("Othr", GetType(OthrIdentification))> 
    Public Property Item() As Object
        Set
            Me.mitem = Value
        End Set
        Get
            Return Me.mitem
        End Get
    End Property



    '-----------------------------------------------------
    'XML SerIALIZATION
    '-----------------------------------------------------
    Public Overridable Function Serialize() As String
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing

        Try
            ms = New MemoryStream
            Dim xws As New XmlWriterSettings
            Dim xw As XmlWriter = XmlWriter.Create(ms, xws)
            FinancialInstitutionIdentificationSEPA3.Serializer.Serialize(xw, Me)
            ms.Seek(0, SeekOrigin.Begin)

            sr = New StreamReader(ms)

            Return sr.ReadToEnd
        Finally
            If sr IsNot Nothing Then
                sr.Dispose()
            End If

            If ms IsNot Nothing Then
                ms.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' This serializer also covers OthrIdentification, because the Item attributes list it as a
    ''' possible element type.
    ''' </summary>
    Private Shared sSerializer As Xml.Serialization.XmlSerializer
    Private Shared ReadOnly Property Serializer() As Xml.Serialization.XmlSerializer
        Get
            If FinancialInstitutionIdentificationSEPA3.sSerializer Is Nothing Then
                FinancialInstitutionIdentificationSEPA3.sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(FinancialInstitutionIdentificationSEPA3))
            End If
            Return FinancialInstitutionIdentificationSEPA3.sSerializer
        End Get
    End Property

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As FinancialInstitutionIdentificationSEPA3, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = FinancialInstitutionIdentificationSEPA3.Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As FinancialInstitutionIdentificationSEPA3) As Boolean
        Dim exception As Exception = Nothing
        Return FinancialInstitutionIdentificationSEPA3.Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' After parsing, Item is either a String or an OthrIdentification, or Nothing when neither
    ''' element was present. Callers must check its type before using it.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As FinancialInstitutionIdentificationSEPA3
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            Return CType(FinancialInstitutionIdentificationSEPA3.Serializer.Deserialize(Xml.XmlReader.Create(sr)), FinancialInstitutionIdentificationSEPA3)
        Finally
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' The stream stays owned by the caller and is read from its current position.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As FinancialInstitutionIdentificationSEPA3
        Return CType(FinancialInstitutionIdentificationSEPA3.Serializer.Deserialize(s), FinancialInstitutionIdentificationSEPA3)
    End Function

    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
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
    ''' Builds the XML first, then creates or overwrites the file and writes it followed by a
    ''' newline.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            Dim xml As String = Me.Serialize
            Dim fi As System.IO.FileInfo = New System.IO.FileInfo(fileName)

            sw = fi.CreateText
            sw.WriteLine(xml)
            sw.Close()
        Finally
            If sw IsNot Nothing Then
                sw.Dispose()
            End If
        End Try
    End Sub

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As FinancialInstitutionIdentificationSEPA3, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = FinancialInstitutionIdentificationSEPA3.LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As FinancialInstitutionIdentificationSEPA3) As Boolean
        Dim exception As Exception = Nothing
        Return FinancialInstitutionIdentificationSEPA3.LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' File text is read completely and parsed through Deserialize(String), so the choice in Item
    ''' is resolved the same way as for string input.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As FinancialInstitutionIdentificationSEPA3
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim xml As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()

            Return FinancialInstitutionIdentificationSEPA3.Deserialize(xml)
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
''' Wraps a single Id and appears as the &lt;Othr&gt; choice inside
''' FinancialInstitutionIdentificationSEPA3.
''' </summary>
<Serializable()> 
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0")> 
<System.Diagnostics.DebuggerStepThroughAttribute()> 
<System.ComponentModel.DesignerCategoryAttribute("code")> 
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.001.02")> 
Public Class OthrIdentification

    '-----------------------------------------------------
    'SERIALIZABLE PROPERITES
    '-----------------------------------------------------
    Private mid As OthrIdentificationCode
    ''' <summary>
    ''' Unlike FinInstnId and CashAccountSEPA1.Id, this getter creates nothing on demand; it only
    ''' returns the stored value.
    ''' </summary>
    Public Property Id() As OthrIdentificationCode
        Set
            Me.mid = Value
        End Set
        Get
            Return Me.mid
        End Get
    End Property



    '-----------------------------------------------------
    'XML SerIALIZATION
    '-----------------------------------------------------
    Public Overridable Function Serialize() As String
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing

        Try
            ms = New MemoryStream
            Dim xws As New XmlWriterSettings
            Dim xw As XmlWriter = XmlWriter.Create(ms, xws)
            OthrIdentification.Serializer.Serialize(xw, Me)
            ms.Seek(0, SeekOrigin.Begin)

            sr = New StreamReader(ms)

            Return sr.ReadToEnd
        Finally
            If sr IsNot Nothing Then
                sr.Dispose()
            End If

            If ms IsNot Nothing Then
                ms.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Separate lazily built serializer, so a serializer for this type is created only when this
    ''' class is serialized or parsed on its own.
    ''' </summary>
    Private Shared sSerializer As Xml.Serialization.XmlSerializer
    Private Shared ReadOnly Property Serializer() As Xml.Serialization.XmlSerializer
        Get
            If OthrIdentification.sSerializer Is Nothing Then
                OthrIdentification.sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(OthrIdentification))
            End If
            Return OthrIdentification.sSerializer
        End Get
    End Property

    ''' <summary>
    ''' Non-throwing parse. obj and exception are reset first, and the result is True only if
    ''' parsing completed.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As OthrIdentification, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = OthrIdentification.Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As OthrIdentification) As Boolean
        Dim exception As Exception = Nothing
        Return OthrIdentification.Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Parses a standalone document whose root is this class; an &lt;Othr&gt; element taken out of
    ''' a larger message has a different root name and does not match.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As OthrIdentification
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            Return CType(OthrIdentification.Serializer.Deserialize(Xml.XmlReader.Create(sr)), OthrIdentification)
        Finally
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function

    Public Shared Function Deserialize(ByVal s As Stream) As OthrIdentification
        Return CType(OthrIdentification.Serializer.Deserialize(s), OthrIdentification)
    End Function

    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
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
    ''' Overwrites fileName; if Serialize throws, the file is never opened.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            Dim xml As String = Me.Serialize
            Dim fi As System.IO.FileInfo = New System.IO.FileInfo(fileName)

            sw = fi.CreateText
            sw.WriteLine(xml)
            sw.Close()
        Finally
            If sw IsNot Nothing Then
                sw.Dispose()
            End If
        End Try
    End Sub

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As OthrIdentification, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = OthrIdentification.LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As OthrIdentification) As Boolean
        Dim exception As Exception = Nothing
        Return OthrIdentification.LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' A missing file throws at the FileStream constructor, and invalid content throws later in
    ''' Deserialize.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As OthrIdentification
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim xml As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()

            Return OthrIdentification.Deserialize(xml)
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
''' Pairs an account identification in Id with an optional currency code in Ccy. Id is created on
''' demand like FinInstnId; Ccy is a plain string.
''' </summary>
<Serializable()> 
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0")> 
<System.Diagnostics.DebuggerStepThroughAttribute()> 
<System.ComponentModel.DesignerCategoryAttribute("code")> 
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.001.02")> 
Public Class CashAccountSEPA1

    '-----------------------------------------------------
    'SERIALIZABLE PROPERITES
    '-----------------------------------------------------
    Private mid As AccountIdentificationSEPA
    ''' <summary>
    ''' The getter creates an empty AccountIdentificationSEPA on first read, so it never returns
    ''' Nothing. Assigning Nothing is allowed and is undone by the next read.
    ''' </summary>
    Public Property Id() As AccountIdentificationSEPA
        Set
            Me.mid = Value
        End Set
        Get
            If Me.mid Is Nothing Then
                Me.mid = New AccountIdentificationSEPA()
            End If
            Return Me.mid
        End Get
    End Property

    Private mccy As String
    ''' <summary>
    ''' Stores the currency exactly as given, with no check on its length or case.
    ''' </summary>
    Public Property Ccy() As String
        Set
            Me.mccy = Value
        End Set
        Get
            Return Me.mccy
        End Get
    End Property



    '-----------------------------------------------------
    'XML SerIALIZATION
    '-----------------------------------------------------
    Public Overridable Function ShouldSerializeId() As Boolean
        ' Checks the field, not the property, so deciding whether to write Id never creates one.
        ' An Id that was never touched is omitted, while one that was only read is written even if
        ' it is empty.
        Return Not System.Object.Equals(Me.mid, Nothing)
    End Function

    Public Overridable Function ShouldSerializeCcy() As Boolean
        ' Ccy of Nothing or "" is left out; any other string is written unchanged, for example
        ' "EUR" becomes <Ccy>EUR</Ccy>.
        Return Not String.IsNullOrEmpty(Me.Ccy)
    End Function

    ''' <summary>
    ''' Both ShouldSerialize methods are consulted during this call, so the output contains Id and
    ''' Ccy only when they pass those checks.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing

        Try
            ms = New MemoryStream
            Dim xws As New XmlWriterSettings
            Dim xw As XmlWriter = XmlWriter.Create(ms, xws)
            CashAccountSEPA1.Serializer.Serialize(xw, Me)
            ms.Seek(0, SeekOrigin.Begin)

            sr = New StreamReader(ms)

            Return sr.ReadToEnd
        Finally
            If sr IsNot Nothing Then
                sr.Dispose()
            End If

            If ms IsNot Nothing Then
                ms.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Cached per class and built on the first serialize or parse call.
    ''' </summary>
    Private Shared sSerializer As Xml.Serialization.XmlSerializer
    Private Shared ReadOnly Property Serializer() As Xml.Serialization.XmlSerializer
        Get
            If CashAccountSEPA1.sSerializer Is Nothing Then
                CashAccountSEPA1.sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(CashAccountSEPA1))
            End If
            Return CashAccountSEPA1.sSerializer
        End Get
    End Property

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CashAccountSEPA1, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = CashAccountSEPA1.Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CashAccountSEPA1) As Boolean
        Dim exception As Exception = Nothing
        Return CashAccountSEPA1.Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Parsing sets Id and Ccy through their setters only for elements present in the input. A
    ''' missing &lt;Ccy&gt; leaves Ccy as Nothing, and a missing &lt;Id&gt; leaves the field unset
    ''' until the property is first read.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As CashAccountSEPA1
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            Return CType(CashAccountSEPA1.Serializer.Deserialize(Xml.XmlReader.Create(sr)), CashAccountSEPA1)
        Finally
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Reads from the current position of s; the caller keeps and closes the stream.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As CashAccountSEPA1
        Return CType(CashAccountSEPA1.Serializer.Deserialize(s), CashAccountSEPA1)
    End Function

    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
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
    ''' Serializes before opening the file, then writes the XML and a trailing newline, replacing
    ''' any existing contents.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            Dim xml As String = Me.Serialize
            Dim fi As System.IO.FileInfo = New System.IO.FileInfo(fileName)

            sw = fi.CreateText
            sw.WriteLine(xml)
            sw.Close()
        Finally
            If sw IsNot Nothing Then
                sw.Dispose()
            End If
        End Try
    End Sub

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CashAccountSEPA1, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = CashAccountSEPA1.LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CashAccountSEPA1) As Boolean
        Dim exception As Exception = Nothing
        Return CashAccountSEPA1.LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Reads the whole file, closes it, then parses, so a parse error never leaves the file handle
    ''' open.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As CashAccountSEPA1
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim xml As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()

            ' Parsing runs only after both file objects are closed, and it shares every rule of
            ' Deserialize(String).
            Return CashAccountSEPA1.Deserialize(xml)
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

End Namespace
