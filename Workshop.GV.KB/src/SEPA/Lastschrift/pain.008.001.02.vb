' Defines XmlSerializer data classes for parts of a pain.008.001.02 (ISO 20022 direct-debit
' initiation) message: a party with name, postal address and identification, a postal address, a
' financial institution identified by BIC, a wrapper around that institution, and two account
' identifications. Each class keeps its values in private fields behind properties, and nested
' objects and lists are created on first read so callers can fill them in without null checks.
' XmlSerializer looks up the ShouldSerialize methods by name to decide whether an element is
' written; they test either the backing field or string emptiness. Every class carries the same
' helpers: a lazily built shared serializer, Serialize to a string, Deserialize from a string or
' stream, and file save and load, with try-style overloads that turn exceptions into a False
' return.
Namespace SEPA.Lastschrift

''' <remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0")> _
<System.SerializableAttribute()> _
<System.Diagnostics.DebuggerStepThroughAttribute()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.001.02")> _
Public Class PartyIdentificationSEPA2

    ''' <summary>
    ''' Party name. It stays Nothing until set, and ShouldSerializeNm leaves the Nm element out
    ''' while it is Nothing or empty.
    ''' </summary>
    Private mnm As String

    ''' <summary>
    ''' Backing field for PstlAdr. ShouldSerializePstlAdr tests this field directly, so it must stay
    ''' Nothing if no address element is to be written; reading the PstlAdr property once is enough
    ''' to fill it.
    ''' </summary>
    Private mpstlAdr As PostalAddressSEPA

    ''' <summary>
    ''' Backing field for Id. It follows the same rule as mpstlAdr: it is created on the first read
    ''' of Id and written only while it is not Nothing.
    ''' </summary>
    Private mid As PartySEPAChoice

    ''' <remarks/>
    Public Property Nm() As String
        Get
            Return Me.mnm
        End Get
        Set(ByVal value As String)
            Me.mnm = value
        End Set
    End Property

    ''' <remarks/>
    Public Property PstlAdr() As PostalAddressSEPA
        Get
            ' Creating the address on first read lets callers write party.PstlAdr.Ctry = value
            ' without a null check. As a result, even a read-only look at PstlAdr makes an address
            ' element, possibly empty, appear in the next Serialize.
            If (Me.mpstlAdr Is Nothing) Then
                Me.mpstlAdr = New PostalAddressSEPA()
            End If
            Return Me.mpstlAdr
        End Get
        Set(ByVal value As PostalAddressSEPA)
            ' Assigning Nothing removes the address from the output again, until the next read of
            ' PstlAdr recreates an empty one.
            Me.mpstlAdr = value
        End Set
    End Property

    ''' <remarks/>
    Public Property Id() As PartySEPAChoice
        Get
            ' Same create-on-read rule as PstlAdr. After any read of Id, the Id element is emitted
            ' even if nothing was set on the PartySEPAChoice.
            If (Me.mid Is Nothing) Then
                Me.mid = New PartySEPAChoice()
            End If
            Return Me.mid
        End Get
        Set(ByVal value As PartySEPAChoice)
            Me.mid = value
        End Set
    End Property


    ''' <summary>
    ''' One serializer per class, shared by all instances and built on first use, so the cost of
    ''' building it is paid once rather than on every Serialize or Deserialize call.
    ''' </summary>
    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
    Private Shared ReadOnly Property Serializer As System.Xml.Serialization.XmlSerializer
        Get
            ' The shared Object.Equals returns True when both arguments are Nothing, so this is a
            ' null test; the factory is reached only while sSerializer is still unset.
            If (Equals(sSerializer, Nothing)) Then
                sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(PartyIdentificationSEPA2))
            End If
            Return sSerializer
        End Get
    End Property

    ''' <summary>
    ''' XmlSerializer finds this method by its name and skips PstlAdr when it returns False. It
    ''' reads the field, not the property, because the property getter would create an address and
    ''' make this check always True.
    ''' </summary>
    Public Overridable Function ShouldSerializePstlAdr() As Boolean
        Return Not Equals(mpstlAdr, Nothing)
    End Function

    ''' <summary>
    ''' Tests mid rather than Id for the same reason: calling the getter here would create a
    ''' PartySEPAChoice and force the Id element out.
    ''' </summary>
    Public Overridable Function ShouldSerializeId() As Boolean
        Return Not Equals(mid, Nothing)
    End Function

    ''' <summary>
    ''' Nm has no lazy getter, so going through the property has no side effect. Example: Nm = ""
    ''' and Nm = Nothing both return False and no Nm element is written; Nm = " " returns True and a
    ''' blank name is written.
    ''' </summary>
    Public Overridable Function ShouldSerializeNm() As Boolean
        Return Not String.IsNullOrEmpty(Nm)
    End Function

    ''' <exception cref="System.Exception"></exception>
    Public Overridable Function Serialize() As String
        ' Writes this object as a complete XML document into memory and returns it as text. The
        ' reader and stream are declared outside Try so Finally can dispose whichever of them was
        ' created before a failure.
        Dim reader As System.IO.StreamReader = Nothing
        Dim ms As System.IO.MemoryStream = Nothing
        Try
            ms = New System.IO.MemoryStream()
            ' Default writer settings apply: UTF-8 with an XML declaration and no indentation, so
            ' the elements come out on a single line.
            Dim ws As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
            Dim wr As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, ws)
            ' The class has no XmlRoot attribute, so the root element takes the class name.
            ' Children follow the property order and are filtered by the ShouldSerialize methods
            ' above.
            Serializer.Serialize(wr, Me)
            ' Writing left the position at the end of the stream. Rewinding to 0 is required, or
            ' ReadToEnd would return an empty string.
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            ' The StreamReader decodes the UTF-8 bytes written above back into a .NET string.
            reader = New System.IO.StreamReader(ms)
            Return reader.ReadToEnd()
        Finally
            ' Disposing the reader also closes ms. The second Dispose on ms then has no further
            ' effect, but it still covers the path where the reader was never created.
            If (reader IsNot Nothing) Then reader.Dispose()
            If (ms IsNot Nothing) Then ms.Dispose()
        End Try
    End Function

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As PartyIdentificationSEPA2, ByRef exception As System.Exception) As Boolean
        ' Both ByRef outputs are cleared first, so on failure the caller sees obj = Nothing
        ' together with the exception, never a stale object left from an earlier call.
        exception = Nothing
        obj = Nothing
        Try
            ' Delegates to the single-argument overload, so any parse, cast or null-input error
            ' lands in the Catch below.
            obj = Deserialize(input)
            Return True
        Catch ex As System.Exception
            ' Every exception type is caught here and reported through the return value instead of
            ' propagating to the caller.
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As PartyIdentificationSEPA2) As Boolean
        ' Convenience form that discards the error details; only the True or False result and obj
        ' reach the caller.
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <exception cref="System.Exception"></exception>
    Public Shared Function Deserialize(ByVal input As String) As PartyIdentificationSEPA2
        Dim sr As System.IO.StringReader = Nothing
        Try
            ' Wrapping the string in a StringReader and an XmlReader lets the serializer parse
            ' text held in memory. A Nothing input already fails in the StringReader constructor
            ' with ArgumentNullException. Malformed XML or an unexpected root element makes
            ' Deserialize throw, typically an InvalidOperationException.
            sr = New System.IO.StringReader(input)
            ' CType converts the Object result to this class; the serializer was built for
            ' PartyIdentificationSEPA2 alone, so a successful parse yields this type.
            Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(sr)), PartyIdentificationSEPA2)
        Finally
            If (sr IsNot Nothing) Then sr.Dispose()
        End Try
    End Function

    ''' <exception cref="System.Exception"></exception>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As PartyIdentificationSEPA2
        ' Reads from the caller's stream at its current position and leaves the stream open. The
        ' caller stays responsible for positioning and disposing it.
        Return CType(Serializer.Deserialize(s), PartyIdentificationSEPA2)
    End Function

    ''' <summary>
    ''' SaveToFile(fileName) is Overridable, so this wrapper runs a subclass's override when one
    ''' exists and reports that override's exceptions too.
    ''' </summary>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch e As System.Exception
            exception = e
            Return False
        End Try
    End Function

    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As System.IO.StreamWriter = Nothing
        Try
            ' Serialization runs before the file is opened, so an object that fails to serialize
            ' leaves an existing file untouched.
            Dim xmlString As String = Serialize()
            Dim info As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            ' CreateText creates the file, or truncates an existing one, and writes UTF-8 text.
            sw = info.CreateText()
            ' WriteLine adds a line break after the XML, so the file ends with a newline that the
            ' string from Serialize does not have.
            sw.WriteLine(xmlString)
            ' Close flushes the text to disk. The Dispose in Finally repeats it harmlessly on
            ' success and is what releases the file when Serialize or WriteLine threw.
            sw.Close()
        Finally
            If (sw IsNot Nothing) Then sw.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Same output contract as the try-style Deserialize: obj and exception are reset, and on
    ''' failure obj stays Nothing while exception holds the error.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As PartyIdentificationSEPA2, ByRef exception As System.Exception) As Boolean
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
    ''' Error details are dropped; callers that need the reason for a False result must use the
    ''' three-argument overload.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As PartyIdentificationSEPA2) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <exception cref="System.Exception"></exception>
    Public Shared Function LoadFromFile(ByVal fileName As String) As PartyIdentificationSEPA2
        Dim fs As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            ' FileMode.Open requires the file to exist. A missing file throws
            ' FileNotFoundException, which the try-style overloads report as False.
            fs = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(fs)
            ' The whole file is read into a string and parsed by Deserialize(String), so a leading
            ' byte order mark or the trailing newline from SaveToFile is handled by the readers,
            ' not here.
            Dim xmlString As String = sr.ReadToEnd()
            ' Both are closed before parsing, so the file handle is released while the document is
            ' deserialized. The Finally disposals matter only on the paths where opening or
            ' reading threw.
            sr.Close()
            fs.Close()
            Return Deserialize(xmlString)
        Finally
            If (fs IsNot Nothing) Then fs.Dispose()
            If (sr IsNot Nothing) Then sr.Dispose()
        End Try
    End Function
End Class

''' <remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0")> _
<System.SerializableAttribute()> _
<System.Diagnostics.DebuggerStepThroughAttribute()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.001.02")> _
Public Class PostalAddressSEPA

    ''' <summary>
    ''' Country value. ShouldSerializeCtry omits the Ctry element while this is Nothing or empty.
    ''' </summary>
    Private mctry As String

    ''' <summary>
    ''' Backing list for AdrLine. There is no ShouldSerialize method for it: the number of AdrLine
    ''' elements follows the list count, so a Nothing field and an empty list both write no address
    ''' lines.
    ''' </summary>
    Private madrLine As List(Of String)

    ''' <remarks/>
    Public Property Ctry() As String
        Get
            Return Me.mctry
        End Get
        Set(ByVal value As String)
            Me.mctry = value
        End Set
    End Property

    ''' <remarks/>
    <System.Xml.Serialization.XmlElementAttribute("AdrLine")> _
    Public Property AdrLine() As List(Of String)
        Get
            ' The getter never returns Nothing: even after AdrLine = Nothing, the next read builds
            ' a fresh list, so callers can always Add directly. Because of the XmlElement
            ' attribute, the list is written as repeated AdrLine elements with no wrapping
            ' element; a list of two strings gives two AdrLine siblings in list order.
            If (Me.madrLine Is Nothing) Then
                Me.madrLine = New List(Of String)()
            End If
            Return Me.madrLine
        End Get
        Set(ByVal value As List(Of String))
            ' The list is stored by reference, not copied, so later changes to the caller's list
            ' show up in this address and in its output.
            Me.madrLine = value
        End Set
    End Property


    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
    Private Shared ReadOnly Property Serializer As System.Xml.Serialization.XmlSerializer
        Get
            If (Equals(sSerializer, Nothing)) Then
                ' Built for PostalAddressSEPA only, so an address can be written and read as a
                ' document of its own, outside a party.
                sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(PostalAddressSEPA))
            End If
            Return sSerializer
        End Get
    End Property

    Public Overridable Function ShouldSerializeCtry() As Boolean
        ' Example: Ctry = "" returns False and the Ctry element is skipped; any non-empty value,
        ' even " ", returns True and is written as given.
        Return Not String.IsNullOrEmpty(Ctry)
    End Function

    ''' <exception cref="System.Exception"></exception>
    Public Overridable Function Serialize() As String
        ' Same in-memory round trip as in the party class: serialize through an XmlWriter into ms,
        ' rewind, then read the bytes back as text.
        Dim reader As System.IO.StreamReader = Nothing
        Dim ms As System.IO.MemoryStream = Nothing
        Try
            ms = New System.IO.MemoryStream()
            Dim ws As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
            Dim wr As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, ws)
            ' Each entry of AdrLine, including empty strings, becomes its own element; only the
            ' list count and order decide what appears.
            Serializer.Serialize(wr, Me)
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            reader = New System.IO.StreamReader(ms)
            Return reader.ReadToEnd()
        Finally
            If (reader IsNot Nothing) Then reader.Dispose()
            If (ms IsNot Nothing) Then ms.Dispose()
        End Try
    End Function

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As PostalAddressSEPA, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' Any failure of the string overload, including an address whose root element does not
            ' match this class, comes back as False with the exception set.
            obj = Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As PostalAddressSEPA) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <exception cref="System.Exception"></exception>
    Public Shared Function Deserialize(ByVal input As String) As PostalAddressSEPA
        Dim sr As System.IO.StringReader = Nothing
        Try
            sr = New System.IO.StringReader(input)
            ' The root element must match what this class's serializer expects, so an address
            ' fragment cut from a larger message has to be a standalone document to load here.
            Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(sr)), PostalAddressSEPA)
        Finally
            If (sr IsNot Nothing) Then sr.Dispose()
        End Try
    End Function

    ''' <exception cref="System.Exception"></exception>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As PostalAddressSEPA
        ' Leaves the stream open and positioned wherever the serializer stopped reading.
        Return CType(Serializer.Deserialize(s), PostalAddressSEPA)
    End Function

    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            ' Calls the overridable SaveToFile, so subclasses that change the file format are
            ' honoured here as well.
            SaveToFile(fileName)
            Return True
        Catch e As System.Exception
            exception = e
            Return False
        End Try
    End Function

    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As System.IO.StreamWriter = Nothing
        Try
            ' The XML string is complete before CreateText runs, so an existing file is truncated
            ' only after serialization has succeeded.
            Dim xmlString As String = Serialize()
            Dim info As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            sw = info.CreateText()
            sw.WriteLine(xmlString)
            sw.Close()
        Finally
            If (sw IsNot Nothing) Then sw.Dispose()
        End Try
    End Sub

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As PostalAddressSEPA, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' On failure obj stays Nothing, because the assignment never runs when LoadFromFile
            ' throws.
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As PostalAddressSEPA) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <exception cref="System.Exception"></exception>
    Public Shared Function LoadFromFile(ByVal fileName As String) As PostalAddressSEPA
        Dim fs As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            ' Opens the file read-only; a missing file or path throws here, before any parsing.
            fs = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(fs)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            Return Deserialize(xmlString)
        Finally
            If (fs IsNot Nothing) Then fs.Dispose()
            If (sr IsNot Nothing) Then sr.Dispose()
        End Try
    End Function
End Class

''' <remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0")> _
<System.SerializableAttribute()> _
<System.Diagnostics.DebuggerStepThroughAttribute()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.001.02")> _
Public Class FinancialInstitutionIdentificationSEPA2

    ''' <summary>
    ''' BIC text, stored as given; this class applies no format check to it. ShouldSerializeBIC
    ''' drops the element while it is Nothing or empty.
    ''' </summary>
    Private mbIC As String

    ''' <remarks/>
    Public Property BIC() As String
        Get
            Return Me.mbIC
        End Get
        Set(ByVal value As String)
            Me.mbIC = value
        End Set
    End Property


    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
    Private Shared ReadOnly Property Serializer As System.Xml.Serialization.XmlSerializer
        Get
            If (Equals(sSerializer, Nothing)) Then
                ' Built for this class alone, so a financial institution can round-trip as its own
                ' document.
                sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(FinancialInstitutionIdentificationSEPA2))
            End If
            Return sSerializer
        End Get
    End Property

    Public Overridable Function ShouldSerializeBIC() As Boolean
        ' Example: BIC = Nothing returns False and no BIC element is written. An enclosing
        ' BranchAndFinancialInstitutionIdentificationSEPA2 whose FinInstnId exists then writes an
        ' empty FinInstnId element.
        Return Not String.IsNullOrEmpty(BIC)
    End Function

    ''' <exception cref="System.Exception"></exception>
    Public Overridable Function Serialize() As String
        Dim reader As System.IO.StreamReader = Nothing
        Dim ms As System.IO.MemoryStream = Nothing
        Try
            ms = New System.IO.MemoryStream()
            Dim ws As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
            Dim wr As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, ws)
            ' BIC is the only member, so the output is either the root with one BIC child or an
            ' empty root.
            Serializer.Serialize(wr, Me)
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            reader = New System.IO.StreamReader(ms)
            Return reader.ReadToEnd()
        Finally
            If (reader IsNot Nothing) Then reader.Dispose()
            If (ms IsNot Nothing) Then ms.Dispose()
        End Try
    End Function

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As FinancialInstitutionIdentificationSEPA2, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' The result of the string overload is stored only when parsing succeeded; on a throw
            ' obj keeps the Nothing set above.
            obj = Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As FinancialInstitutionIdentificationSEPA2) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <exception cref="System.Exception"></exception>
    Public Shared Function Deserialize(ByVal input As String) As FinancialInstitutionIdentificationSEPA2
        Dim sr As System.IO.StringReader = Nothing
        Try
            sr = New System.IO.StringReader(input)
            ' An empty input string fails as malformed XML and throws, since there is no root
            ' element to read.
            Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(sr)), FinancialInstitutionIdentificationSEPA2)
        Finally
            If (sr IsNot Nothing) Then sr.Dispose()
        End Try
    End Function

    ''' <exception cref="System.Exception"></exception>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As FinancialInstitutionIdentificationSEPA2
        ' The stream is not disposed here; ownership stays with the caller.
        Return CType(Serializer.Deserialize(s), FinancialInstitutionIdentificationSEPA2)
    End Function

    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch e As System.Exception
            exception = e
            Return False
        End Try
    End Function

    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As System.IO.StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize()
            Dim info As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            ' CreateText replaces any earlier content of the file rather than appending to it.
            sw = info.CreateText()
            sw.WriteLine(xmlString)
            sw.Close()
        Finally
            If (sw IsNot Nothing) Then sw.Dispose()
        End Try
    End Sub

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As FinancialInstitutionIdentificationSEPA2, ByRef exception As System.Exception) As Boolean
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

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As FinancialInstitutionIdentificationSEPA2) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <exception cref="System.Exception"></exception>
    Public Shared Function LoadFromFile(ByVal fileName As String) As FinancialInstitutionIdentificationSEPA2
        Dim fs As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            ' Read access only, so the file can be loaded while other readers hold it open, unless
            ' another process has it locked for writing.
            fs = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(fs)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            Return Deserialize(xmlString)
        Finally
            If (fs IsNot Nothing) Then fs.Dispose()
            If (sr IsNot Nothing) Then sr.Dispose()
        End Try
    End Function
End Class

''' <remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0")> _
<System.SerializableAttribute()> _
<System.Diagnostics.DebuggerStepThroughAttribute()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.001.02")> _
Public Class BranchAndFinancialInstitutionIdentificationSEPA2

    ''' <summary>
    ''' Wraps one FinancialInstitutionIdentificationSEPA2, created on the first read of FinInstnId.
    ''' </summary>
    Private mfinInstnId As FinancialInstitutionIdentificationSEPA2

    ''' <remarks/>
    Public Property FinInstnId() As FinancialInstitutionIdentificationSEPA2
        Get
            ' Lazy creation lets agent.FinInstnId.BIC = value work on a fresh object; the inner
            ' element then appears on the next Serialize.
            If (Me.mfinInstnId Is Nothing) Then
                Me.mfinInstnId = New FinancialInstitutionIdentificationSEPA2()
            End If
            Return Me.mfinInstnId
        End Get
        Set(ByVal value As FinancialInstitutionIdentificationSEPA2)
            ' Setting Nothing drops the FinInstnId element from the output until the property is
            ' read again.
            Me.mfinInstnId = value
        End Set
    End Property


    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
    Private Shared ReadOnly Property Serializer As System.Xml.Serialization.XmlSerializer
        Get
            If (Equals(sSerializer, Nothing)) Then
                ' Separate from the inner class's serializer; this one handles the nested object
                ' as part of the same document.
                sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(BranchAndFinancialInstitutionIdentificationSEPA2))
            End If
            Return sSerializer
        End Get
    End Property

    Public Overridable Function ShouldSerializeFinInstnId() As Boolean
        ' Checks the field so that asking does not create the child. Example: a new object whose
        ' FinInstnId was never read returns False and the root is empty; after one read it returns
        ' True, and with BIC empty the output holds an empty FinInstnId element.
        Return Not Equals(mfinInstnId, Nothing)
    End Function

    ''' <exception cref="System.Exception"></exception>
    Public Overridable Function Serialize() As String
        Dim reader As System.IO.StreamReader = Nothing
        Dim ms As System.IO.MemoryStream = Nothing
        Try
            ms = New System.IO.MemoryStream()
            Dim ws As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
            Dim wr As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, ws)
            ' The nested object is written by the same serializer call, and the inner class's
            ' ShouldSerializeBIC is still consulted for its child.
            Serializer.Serialize(wr, Me)
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            reader = New System.IO.StreamReader(ms)
            Return reader.ReadToEnd()
        Finally
            If (reader IsNot Nothing) Then reader.Dispose()
            If (ms IsNot Nothing) Then ms.Dispose()
        End Try
    End Function

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As BranchAndFinancialInstitutionIdentificationSEPA2, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' Delegates to the single-argument parser; exceptions from it become a False result.
            obj = Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As BranchAndFinancialInstitutionIdentificationSEPA2) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <exception cref="System.Exception"></exception>
    Public Shared Function Deserialize(ByVal input As String) As BranchAndFinancialInstitutionIdentificationSEPA2
        Dim sr As System.IO.StringReader = Nothing
        Try
            sr = New System.IO.StringReader(input)
            ' XmlReader.Create over the StringReader parses the in-memory text, and the cast
            ' yields this wrapper class.
            Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(sr)), BranchAndFinancialInstitutionIdentificationSEPA2)
        Finally
            If (sr IsNot Nothing) Then sr.Dispose()
        End Try
    End Function

    ''' <exception cref="System.Exception"></exception>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As BranchAndFinancialInstitutionIdentificationSEPA2
        ' Does not rewind or close the stream; the caller controls both.
        Return CType(Serializer.Deserialize(s), BranchAndFinancialInstitutionIdentificationSEPA2)
    End Function

    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch e As System.Exception
            exception = e
            Return False
        End Try
    End Function

    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As System.IO.StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize()
            Dim info As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            ' Creates or truncates the file only after the XML string has been built.
            sw = info.CreateText()
            sw.WriteLine(xmlString)
            sw.Close()
        Finally
            If (sw IsNot Nothing) Then sw.Dispose()
        End Try
    End Sub

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As BranchAndFinancialInstitutionIdentificationSEPA2, ByRef exception As System.Exception) As Boolean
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

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As BranchAndFinancialInstitutionIdentificationSEPA2) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <exception cref="System.Exception"></exception>
    Public Shared Function LoadFromFile(ByVal fileName As String) As BranchAndFinancialInstitutionIdentificationSEPA2
        Dim fs As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            ' The file must already exist; FileMode.Open never creates one.
            fs = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(fs)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            Return Deserialize(xmlString)
        Finally
            If (fs IsNot Nothing) Then fs.Dispose()
            If (sr IsNot Nothing) Then sr.Dispose()
        End Try
    End Function
End Class

''' <remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0")> _
<System.SerializableAttribute()> _
<System.Diagnostics.DebuggerStepThroughAttribute()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.001.02")> _
Public Class GenericAccountIdentificationSEPA

    ''' <summary>
    ''' Holds a RestrictedSMNDACode value. Its getter creates nothing, and like AdrLine it has no
    ''' ShouldSerialize method, so whether Id is written is left to the serializer's default
    ''' handling of that type.
    ''' </summary>
    Private mid As RestrictedSMNDACode

    ''' <remarks/>
    Public Property Id() As RestrictedSMNDACode
        Get
            Return Me.mid
        End Get
        Set(ByVal value As RestrictedSMNDACode)
            Me.mid = value
        End Set
    End Property


    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
    Private Shared ReadOnly Property Serializer As System.Xml.Serialization.XmlSerializer
        Get
            If (Equals(sSerializer, Nothing)) Then
                ' Created once for this class and reused by every Serialize and Deserialize below.
                sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(GenericAccountIdentificationSEPA))
            End If
            Return sSerializer
        End Get
    End Property

    ''' <exception cref="System.Exception"></exception>
    Public Overridable Function Serialize() As String
        ' This class has no ShouldSerialize method, so the output depends only on the value in Id
        ' and the serializer's defaults.
        Dim reader As System.IO.StreamReader = Nothing
        Dim ms As System.IO.MemoryStream = Nothing
        Try
            ms = New System.IO.MemoryStream()
            Dim ws As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
            Dim wr As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, ws)
            Serializer.Serialize(wr, Me)
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            reader = New System.IO.StreamReader(ms)
            Return reader.ReadToEnd()
        Finally
            If (reader IsNot Nothing) Then reader.Dispose()
            If (ms IsNot Nothing) Then ms.Dispose()
        End Try
    End Function

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As GenericAccountIdentificationSEPA, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' On failure obj stays Nothing and the exception explains why.
            obj = Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As GenericAccountIdentificationSEPA) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <exception cref="System.Exception"></exception>
    Public Shared Function Deserialize(ByVal input As String) As GenericAccountIdentificationSEPA
        Dim sr As System.IO.StringReader = Nothing
        Try
            sr = New System.IO.StringReader(input)
            ' The result is cast to this class; a document for any other class fails during
            ' parsing, before the cast.
            Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(sr)), GenericAccountIdentificationSEPA)
        Finally
            If (sr IsNot Nothing) Then sr.Dispose()
        End Try
    End Function

    ''' <exception cref="System.Exception"></exception>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As GenericAccountIdentificationSEPA
        ' Leaves the stream open for the caller.
        Return CType(Serializer.Deserialize(s), GenericAccountIdentificationSEPA)
    End Function

    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch e As System.Exception
            exception = e
            Return False
        End Try
    End Function

    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As System.IO.StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize()
            Dim info As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            sw = info.CreateText()
            ' The trailing line break from WriteLine is ignored by the parser when the file is
            ' loaded again.
            sw.WriteLine(xmlString)
            sw.Close()
        Finally
            If (sw IsNot Nothing) Then sw.Dispose()
        End Try
    End Sub

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As GenericAccountIdentificationSEPA, ByRef exception As System.Exception) As Boolean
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

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As GenericAccountIdentificationSEPA) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <exception cref="System.Exception"></exception>
    Public Shared Function LoadFromFile(ByVal fileName As String) As GenericAccountIdentificationSEPA
        Dim fs As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            ' Read-only open; the reader and stream are closed before parsing starts.
            fs = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(fs)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            Return Deserialize(xmlString)
        Finally
            If (fs IsNot Nothing) Then fs.Dispose()
            If (sr IsNot Nothing) Then sr.Dispose()
        End Try
    End Function
End Class

''' <remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0")> _
<System.SerializableAttribute()> _
<System.Diagnostics.DebuggerStepThroughAttribute()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.001.02")> _
Public Class AccountIdentificationSEPA

    ''' <summary>
    ''' IBAN text, stored as given; this class applies no format or checksum rule to it.
    ''' </summary>
    Private miBAN As String

    ''' <remarks/>
    Public Property IBAN() As String
        Get
            Return Me.miBAN
        End Get
        Set(ByVal value As String)
            Me.miBAN = value
        End Set
    End Property


    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
    Private Shared ReadOnly Property Serializer As System.Xml.Serialization.XmlSerializer
        Get
            If (Equals(sSerializer, Nothing)) Then
                ' Built on the first call and cached for all later calls on any instance.
                sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(AccountIdentificationSEPA))
            End If
            Return sSerializer
        End Get
    End Property

    Public Overridable Function ShouldSerializeIBAN() As Boolean
        ' Example: IBAN = Nothing or "" returns False, so the serialized account element comes out
        ' with no IBAN child.
        Return Not String.IsNullOrEmpty(IBAN)
    End Function

    ''' <exception cref="System.Exception"></exception>
    Public Overridable Function Serialize() As String
        Dim reader As System.IO.StreamReader = Nothing
        Dim ms As System.IO.MemoryStream = Nothing
        Try
            ms = New System.IO.MemoryStream()
            Dim ws As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
            Dim wr As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, ws)
            ' IBAN is the only member, so an unset IBAN yields an empty root element.
            Serializer.Serialize(wr, Me)
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            reader = New System.IO.StreamReader(ms)
            Return reader.ReadToEnd()
        Finally
            If (reader IsNot Nothing) Then reader.Dispose()
            If (ms IsNot Nothing) Then ms.Dispose()
        End Try
    End Function

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As AccountIdentificationSEPA, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' The single-argument overload does the parsing; this wrapper only converts its
            ' exceptions into a False return.
            obj = Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As AccountIdentificationSEPA) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <exception cref="System.Exception"></exception>
    Public Shared Function Deserialize(ByVal input As String) As AccountIdentificationSEPA
        Dim sr As System.IO.StringReader = Nothing
        Try
            sr = New System.IO.StringReader(input)
            ' XML with no IBAN element parses without error and leaves IBAN as Nothing.
            Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(sr)), AccountIdentificationSEPA)
        Finally
            If (sr IsNot Nothing) Then sr.Dispose()
        End Try
    End Function

    ''' <exception cref="System.Exception"></exception>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As AccountIdentificationSEPA
        ' Does not rewind or dispose the stream; the caller keeps ownership of it.
        Return CType(Serializer.Deserialize(s), AccountIdentificationSEPA)
    End Function

    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch e As System.Exception
            exception = e
            Return False
        End Try
    End Function

    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As System.IO.StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize()
            Dim info As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            ' Existing file content is replaced, not appended to.
            sw = info.CreateText()
            sw.WriteLine(xmlString)
            sw.Close()
        Finally
            If (sw IsNot Nothing) Then sw.Dispose()
        End Try
    End Sub

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As AccountIdentificationSEPA, ByRef exception As System.Exception) As Boolean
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

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As AccountIdentificationSEPA) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <exception cref="System.Exception"></exception>
    Public Shared Function LoadFromFile(ByVal fileName As String) As AccountIdentificationSEPA
        Dim fs As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            ' Throws before any parsing if the file is missing or unreadable.
            fs = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(fs)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            Return Deserialize(xmlString)
        Finally
            If (fs IsNot Nothing) Then fs.Dispose()
            If (sr IsNot Nothing) Then sr.Dispose()
        End Try
    End Function
End Class

End Namespace
