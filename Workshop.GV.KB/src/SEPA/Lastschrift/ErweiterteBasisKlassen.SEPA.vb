' Defines five XML-serializable classes in the ISO 20022 pain.008.001.02 namespace that model
' parts of a SEPA direct debit. A transaction holds mandate information and a creditor scheme
' identification. The mandate information holds amendment details, and those hold the original
' creditor scheme identification, debtor account and debtor agent. Each class keeps its own lazily
' built XmlSerializer and offers the same round trip: Serialize writes the object to an XML
' string, SaveToFile writes that string to disk, and LoadFromFile reads a file back through
' Deserialize. Nested objects other than Prtry are created on first read of their property, and
' ShouldSerialize methods test the backing fields, so only objects that have been touched appear
' in the output.
Imports Xml = System.Xml.Serialization

Namespace SEPA.Lastschrift

''' <summary>
''' Wraps a single Prtry value. Unlike the other classes here, its getter never creates an object
''' and it has no ShouldSerialize method, so whatever the field holds is handed to the serializer as
''' is.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Xml.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.001.02")>  _
Public Class RestrictedPersonIdentificationSchemeNameSEPA
    
    Private mprtry As IdentificationSchemeNameSEPA
    
    Public Property Prtry() As IdentificationSchemeNameSEPA
        Get
            Return Me.mprtry
        End Get
        Set
            Me.mprtry = value
        End Set
    End Property
    
    ''' <summary>
    ''' Built on first access through XmlSerializerFactory and then kept in sSerializer. Every later
    ''' Serialize, Deserialize and LoadFromFile call of this class reuses that one instance instead
    ''' of building a new serializer each time.
    ''' </summary>
    Private Shared ReadOnly Property Serializer() As Xml.XmlSerializer
        Get
            If (sSerializer Is Nothing) Then
                sSerializer = New Xml.XmlSerializerFactory().CreateSerializer(GetType(RestrictedPersonIdentificationSchemeNameSEPA))
            End If
            Return sSerializer
        End Get
    End Property
    ''' <summary>
    ''' Cache behind the Serializer property; it is Nothing until the first call that needs it.
    ''' </summary>
    Private Shared sSerializer As Xml.XmlSerializer
    
    ''' <summary>
    ''' Serializes into an in-memory buffer and returns the buffer as text. The XmlWriter uses
    ''' default settings, so the result starts with an XML declaration, is encoded as UTF-8 and is
    ''' not indented.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim output As IO.StreamReader = Nothing
        Dim strm As IO.MemoryStream = Nothing
        Try
            strm = New IO.MemoryStream
            Dim writerSettings As New System.Xml.XmlWriterSettings
            Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(strm, writerSettings)
            Serializer.Serialize(writer, Me)
            ' The write leaves the stream position at its end. Rewinding to zero is what lets
            ' ReadToEnd see the bytes; without it the method would return an empty string.
            strm.Seek(0, IO.SeekOrigin.Begin)
            output = New IO.StreamReader(strm)
            Return output.ReadToEnd
        Finally
            ' Runs even when serialization throws. Disposing the reader also closes the memory
            ' stream it wraps, and the second Dispose on the stream then does nothing.
            If (Not (output) Is Nothing) Then
                output.Dispose
            End If
            If (Not (strm) Is Nothing) Then
                strm.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Try-style wrapper. obj and exception are both reset first, so on failure the caller gets
    ''' False, obj left as Nothing and the caught exception; on success, exception stays Nothing.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As RestrictedPersonIdentificationSchemeNameSEPA, ByRef exception As System.Exception) As Boolean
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
    ''' Same as the overload above but drops the exception, for callers that only need the success
    ''' flag.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As RestrictedPersonIdentificationSchemeNameSEPA) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Parses an XML string. A Nothing input makes StringReader throw ArgumentNullException, and
    ''' malformed XML surfaces as InvalidOperationException from XmlSerializer; neither is caught
    ''' here.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As RestrictedPersonIdentificationSchemeNameSEPA
        Dim stringReader As IO.StringReader = Nothing
        Try
            stringReader = New IO.StringReader(input)
            ' XmlSerializer returns Object, hence the CType. A root element the serializer does
            ' not expect already fails inside Deserialize, before the cast is reached.
            Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(stringReader)),RestrictedPersonIdentificationSchemeNameSEPA)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Reads from the stream's current position and neither rewinds nor closes it, so the caller
    ''' keeps ownership of the stream.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As IO.Stream) As RestrictedPersonIdentificationSchemeNameSEPA
        Return CType(Serializer.Deserialize(s),RestrictedPersonIdentificationSchemeNameSEPA)
    End Function
    
    ''' <summary>
    ''' Mirrors the Try-style Deserialize: when writing fails, it returns False and hands back the
    ''' exception instead of throwing.
    ''' </summary>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    ''' <summary>
    ''' The XML text is built before the file is opened, so a serialization error leaves an existing
    ''' file untouched. CreateText creates the file or truncates an existing one and writes UTF-8.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As IO.StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize
            Dim xmlFile As IO.FileInfo = New IO.FileInfo(fileName)
            streamWriter = xmlFile.CreateText
            streamWriter.WriteLine(xmlString)
            ' Close flushes the text to disk; the Dispose in Finally only matters when an earlier
            ' step threw.
            streamWriter.Close
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' Try-style file load. obj stays Nothing and exception is set whenever opening, reading or
    ''' parsing fails, including when the file is missing.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As RestrictedPersonIdentificationSchemeNameSEPA, ByRef exception As System.Exception) As Boolean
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
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As RestrictedPersonIdentificationSchemeNameSEPA) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Opens with FileMode.Open, so a missing file throws FileNotFoundException rather than
    ''' creating one. The whole content is read into a string and both handles are closed before
    ''' Deserialize(String) starts parsing.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As RestrictedPersonIdentificationSchemeNameSEPA
        Dim file As IO.FileStream = Nothing
        Dim sr As IO.StreamReader = Nothing
        Try
            file = New IO.FileStream(fileName, IO.FileMode.Open, IO.FileAccess.Read)
            sr = New IO.StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            Return Deserialize(xmlString)
        Finally
            ' Covers the exception path. After the explicit Close calls, these Dispose calls have
            ' nothing left to release.
            If (Not (file) Is Nothing) Then
                file.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
End Class

''' <summary>
''' Amendment details of a mandate: the original mandate identifier, creditor scheme identification,
''' debtor account and debtor agent. Each object-typed getter creates an empty instance on first
''' read. The matching ShouldSerialize methods look at the fields, so an element is written exactly
''' when its instance exists.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Xml.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.001.02")>  _
Public Class AmendmentInformationDetailsSDD
    
    Private morgnlMndtId As String
    
    Private morgnlCdtrSchmeId As PartyIdentificationSEPA4
    
    Private morgnlDbtrAcct As CashAccountSEPAMandate
    
    Private morgnlDbtrAgt As BranchAndFinancialInstitutionIdentificationSEPA2
    
    Public Property OrgnlMndtId() As String
        Get
            Return Me.morgnlMndtId
        End Get
        Set
            Me.morgnlMndtId = value
        End Set
    End Property
    
    ''' <summary>
    ''' Reading this getter has a side effect: it stores a new PartyIdentificationSEPA4. From then
    ''' on ShouldSerializeOrgnlCdtrSchmeId returns True and the element is written, even if none of
    ''' its content was set.
    ''' </summary>
    Public Property OrgnlCdtrSchmeId() As PartyIdentificationSEPA4
        Get
            If (morgnlCdtrSchmeId Is Nothing) Then
                morgnlCdtrSchmeId = New PartyIdentificationSEPA4
            End If
            Return Me.morgnlCdtrSchmeId
        End Get
        Set
            Me.morgnlCdtrSchmeId = value
        End Set
    End Property
    
    ''' <summary>
    ''' Same lazy creation as OrgnlCdtrSchmeId. Assigning Nothing clears the field, which removes
    ''' the element from the output again.
    ''' </summary>
    Public Property OrgnlDbtrAcct() As CashAccountSEPAMandate
        Get
            If (morgnlDbtrAcct Is Nothing) Then
                morgnlDbtrAcct = New CashAccountSEPAMandate
            End If
            Return Me.morgnlDbtrAcct
        End Get
        Set
            Me.morgnlDbtrAcct = value
        End Set
    End Property
    
    ''' <summary>
    ''' Created on demand like the two properties above, so code that only inspects OrgnlDbtrAgt
    ''' still adds it to the serialized XML.
    ''' </summary>
    Public Property OrgnlDbtrAgt() As BranchAndFinancialInstitutionIdentificationSEPA2
        Get
            If (morgnlDbtrAgt Is Nothing) Then
                morgnlDbtrAgt = New BranchAndFinancialInstitutionIdentificationSEPA2
            End If
            Return Me.morgnlDbtrAgt
        End Get
        Set
            Me.morgnlDbtrAgt = value
        End Set
    End Property
    
    ''' <summary>
    ''' This cache is separate from the one in RestrictedPersonIdentificationSchemeNameSEPA, because
    ''' each class builds a serializer for its own type.
    ''' </summary>
    Private Shared ReadOnly Property Serializer() As Xml.XmlSerializer
        Get
            If (sSerializer Is Nothing) Then
                sSerializer = New Xml.XmlSerializerFactory().CreateSerializer(GetType(AmendmentInformationDetailsSDD))
            End If
            Return sSerializer
        End Get
    End Property
    Private Shared sSerializer As Xml.XmlSerializer
    
    ''' <summary>
    ''' XmlSerializer calls ShouldSerialize plus the property name before writing each element and
    ''' skips the element on False. The test reads the field, not the property, because going
    ''' through the getter would create the object and make the answer always True.
    ''' </summary>
    Public Overridable Function ShouldSerializeOrgnlCdtrSchmeId() As Boolean
        Return Not (Object.Equals(morgnlCdtrSchmeId,Nothing))
    End Function
    
    ''' <summary>
    ''' Same field-based test for the debtor account.
    ''' </summary>
    Public Overridable Function ShouldSerializeOrgnlDbtrAcct() As Boolean
        Return Not (Object.Equals(morgnlDbtrAcct,Nothing))
    End Function
    
    Public Overridable Function ShouldSerializeOrgnlDbtrAgt() As Boolean
        Return Not (Object.Equals(morgnlDbtrAgt,Nothing))
    End Function
    
    ''' <summary>
    ''' The string check can go through the property because that getter has no side effect. Both
    ''' Nothing and an empty string leave OrgnlMndtId out of the XML.
    ''' </summary>
    Public Overridable Function ShouldSerializeOrgnlMndtId() As Boolean
        Return Not (String.IsNullOrEmpty(Me.OrgnlMndtId))
    End Function
    
    ''' <summary>
    ''' Same flow as the Serialize of RestrictedPersonIdentificationSchemeNameSEPA; the four
    ''' ShouldSerialize methods decide which children appear.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim output As IO.StreamReader = Nothing
        Dim strm As IO.MemoryStream = Nothing
        Try
            strm = New IO.MemoryStream
            Dim writerSettings As New System.Xml.XmlWriterSettings
            Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(strm, writerSettings)
            Serializer.Serialize(writer, Me)
            strm.Seek(0, IO.SeekOrigin.Begin)
            output = New IO.StreamReader(strm)
            Return output.ReadToEnd
        Finally
            If (Not (output) Is Nothing) Then
                output.Dispose
            End If
            If (Not (strm) Is Nothing) Then
                strm.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Same contract as the other Try-style overloads: False, obj Nothing and the exception on any
    ''' parse failure.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As AmendmentInformationDetailsSDD, ByRef exception As System.Exception) As Boolean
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
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As AmendmentInformationDetailsSDD) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Elements missing from the XML are never assigned, so their fields stay Nothing. A later
    ''' Serialize of the result therefore leaves those elements out again instead of writing empty
    ''' ones.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As AmendmentInformationDetailsSDD
        Dim stringReader As IO.StringReader = Nothing
        Try
            stringReader = New IO.StringReader(input)
            Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(stringReader)),AmendmentInformationDetailsSDD)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Stream overload; the caller owns the stream and must close it.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As IO.Stream) As AmendmentInformationDetailsSDD
        Return CType(Serializer.Deserialize(s),AmendmentInformationDetailsSDD)
    End Function
    
    ''' <summary>
    ''' Returns False with the exception instead of throwing, for example when the target directory
    ''' does not exist.
    ''' </summary>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    ''' <summary>
    ''' Overwrites any existing file of that name. WriteLine adds a line break after the XML, which
    ''' the parser treats as trailing whitespace when the file is loaded again.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As IO.StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize
            Dim xmlFile As IO.FileInfo = New IO.FileInfo(fileName)
            streamWriter = xmlFile.CreateText
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As AmendmentInformationDetailsSDD, ByRef exception As System.Exception) As Boolean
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
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As AmendmentInformationDetailsSDD) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Loads the whole file into memory as one string before parsing it.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As AmendmentInformationDetailsSDD
        Dim file As IO.FileStream = Nothing
        Dim sr As IO.StreamReader = Nothing
        Try
            file = New IO.FileStream(fileName, IO.FileMode.Open, IO.FileAccess.Read)
            sr = New IO.StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            Return Deserialize(xmlString)
        Finally
            If (Not (file) Is Nothing) Then
                file.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
End Class

''' <summary>
''' Mandate data of a direct debit: mandate identifier, signature date, amendment flag, amendment
''' details and electronic signature. Only the amendment details are created on demand. The date and
''' the boolean are value types and are written on every serialization.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Xml.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.001.02")>  _
Public Class MandateRelatedInformationSDD
    
    Private mmndtId As String
    
    ''' <summary>
    ''' Value type. When never set it holds Date's default value, and that value is serialized
    ''' because no ShouldSerialize method exists for it.
    ''' </summary>
    Private mdtOfSgntr As Date
    
    Private mamdmntInd As Boolean
    
    Private mamdmntInfDtls As AmendmentInformationDetailsSDD
    
    Private melctrncSgntr As String
    
    Public Property MndtId() As String
        Get
            Return Me.mmndtId
        End Get
        Set
            Me.mmndtId = value
        End Set
    End Property
    
    ''' <summary>
    ''' DataType date makes the serializer write only the calendar day in xs:date form. The time
    ''' part is dropped on write and comes back as midnight after a round trip.
    ''' </summary>
    <Xml.XmlElementAttribute(DataType:="date")>  _
    Public Property DtOfSgntr() As Date
        Get
            Return Me.mdtOfSgntr
        End Get
        Set
            Me.mdtOfSgntr = value
        End Set
    End Property
    
    ''' <summary>
    ''' Written as true or false on every serialization; it is False when never set.
    ''' </summary>
    Public Property AmdmntInd() As Boolean
        Get
            Return Me.mamdmntInd
        End Get
        Set
            Me.mamdmntInd = value
        End Set
    End Property
    
    ''' <summary>
    ''' Any read of AmdmntInfDtls creates an empty AmendmentInformationDetailsSDD and so adds an
    ''' AmdmntInfDtls element to the next Serialize output. Assign Nothing to remove it.
    ''' </summary>
    Public Property AmdmntInfDtls() As AmendmentInformationDetailsSDD
        Get
            If (mamdmntInfDtls Is Nothing) Then
                mamdmntInfDtls = New AmendmentInformationDetailsSDD
            End If
            Return Me.mamdmntInfDtls
        End Get
        Set
            Me.mamdmntInfDtls = value
        End Set
    End Property
    
    Public Property ElctrncSgntr() As String
        Get
            Return Me.melctrncSgntr
        End Get
        Set
            Me.melctrncSgntr = value
        End Set
    End Property
    
    ''' <summary>
    ''' Per-class serializer cache, following the same pattern as the classes above.
    ''' </summary>
    Private Shared ReadOnly Property Serializer() As Xml.XmlSerializer
        Get
            If (sSerializer Is Nothing) Then
                sSerializer = New Xml.XmlSerializerFactory().CreateSerializer(GetType(MandateRelatedInformationSDD))
            End If
            Return sSerializer
        End Get
    End Property
    Private Shared sSerializer As Xml.XmlSerializer
    
    ''' <summary>
    ''' The field check keeps the getter's lazy creation from forcing the element into the output.
    ''' </summary>
    Public Overridable Function ShouldSerializeAmdmntInfDtls() As Boolean
        Return Not (Object.Equals(mamdmntInfDtls,Nothing))
    End Function
    
    ''' <summary>
    ''' Nothing and empty strings both suppress MndtId.
    ''' </summary>
    Public Overridable Function ShouldSerializeMndtId() As Boolean
        Return Not (String.IsNullOrEmpty(Me.MndtId))
    End Function
    
    ''' <summary>
    ''' Same rule for ElctrncSgntr. There is no such method for DtOfSgntr or AmdmntInd, so those two
    ''' elements are always present.
    ''' </summary>
    Public Overridable Function ShouldSerializeElctrncSgntr() As Boolean
        Return Not (String.IsNullOrEmpty(Me.ElctrncSgntr))
    End Function
    
    ''' <summary>
    ''' Even a freshly constructed instance produces DtOfSgntr and AmdmntInd elements here.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim output As IO.StreamReader = Nothing
        Dim strm As IO.MemoryStream = Nothing
        Try
            strm = New IO.MemoryStream
            Dim writerSettings As New System.Xml.XmlWriterSettings
            Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(strm, writerSettings)
            Serializer.Serialize(writer, Me)
            strm.Seek(0, IO.SeekOrigin.Begin)
            output = New IO.StreamReader(strm)
            Return output.ReadToEnd
        Finally
            If (Not (output) Is Nothing) Then
                output.Dispose
            End If
            If (Not (strm) Is Nothing) Then
                strm.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Try-style parse; the caller should check the Boolean before using obj.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As MandateRelatedInformationSDD, ByRef exception As System.Exception) As Boolean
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
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As MandateRelatedInformationSDD) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' A DtOfSgntr element that is not a valid xs:date makes the whole call throw.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As MandateRelatedInformationSDD
        Dim stringReader As IO.StringReader = Nothing
        Try
            stringReader = New IO.StringReader(input)
            Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(stringReader)),MandateRelatedInformationSDD)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal s As IO.Stream) As MandateRelatedInformationSDD
        Return CType(Serializer.Deserialize(s),MandateRelatedInformationSDD)
    End Function
    
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    ''' <summary>
    ''' Serializes first, then creates or overwrites the file.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As IO.StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize
            Dim xmlFile As IO.FileInfo = New IO.FileInfo(fileName)
            streamWriter = xmlFile.CreateText
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' Returns False rather than throwing for a missing, unreadable or malformed file.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As MandateRelatedInformationSDD, ByRef exception As System.Exception) As Boolean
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
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As MandateRelatedInformationSDD) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' A missing file or a parse error propagates to the caller; use the Try-style overload to get
    ''' False instead.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As MandateRelatedInformationSDD
        Dim file As IO.FileStream = Nothing
        Dim sr As IO.StreamReader = Nothing
        Try
            file = New IO.FileStream(fileName, IO.FileMode.Open, IO.FileAccess.Read)
            sr = New IO.StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            Return Deserialize(xmlString)
        Finally
            If (Not (file) Is Nothing) Then
                file.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
End Class

''' <summary>
''' Top of the nesting in this file: one transaction carries mandate information and a creditor
''' scheme identification, and through MndtRltdInf it reaches the amendment details. Serializing it
''' writes the whole tree of objects created so far.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Xml.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.001.02")>  _
Public Class DirectDebitTransactionSDD
    
    Private mmndtRltdInf As MandateRelatedInformationSDD
    
    Private mcdtrSchmeId As PartyIdentificationSEPA3
    
    ''' <summary>
    ''' The first read creates an empty MandateRelatedInformationSDD. Because that type always
    ''' writes DtOfSgntr and AmdmntInd, even an untouched instance produces child elements once
    ''' created.
    ''' </summary>
    Public Property MndtRltdInf() As MandateRelatedInformationSDD
        Get
            If (mmndtRltdInf Is Nothing) Then
                mmndtRltdInf = New MandateRelatedInformationSDD
            End If
            Return Me.mmndtRltdInf
        End Get
        Set
            Me.mmndtRltdInf = value
        End Set
    End Property
    
    ''' <summary>
    ''' Lazily creates the PartyIdentificationSEPA3, whose own Id getter creates a PartySEPA2 in
    ''' turn. Reading CdtrSchmeId.Id therefore builds both levels in one expression and makes both
    ''' appear in the output.
    ''' </summary>
    Public Property CdtrSchmeId() As PartyIdentificationSEPA3
        Get
            If (mcdtrSchmeId Is Nothing) Then
                mcdtrSchmeId = New PartyIdentificationSEPA3
            End If
            Return Me.mcdtrSchmeId
        End Get
        Set
            Me.mcdtrSchmeId = value
        End Set
    End Property
    
    Private Shared ReadOnly Property Serializer() As Xml.XmlSerializer
        Get
            If (sSerializer Is Nothing) Then
                sSerializer = New Xml.XmlSerializerFactory().CreateSerializer(GetType(DirectDebitTransactionSDD))
            End If
            Return sSerializer
        End Get
    End Property
    Private Shared sSerializer As Xml.XmlSerializer
    
    ''' <summary>
    ''' Both checks use the fields, so a transaction whose properties were never read serializes
    ''' with neither child element.
    ''' </summary>
    Public Overridable Function ShouldSerializeMndtRltdInf() As Boolean
        Return Not (Object.Equals(mmndtRltdInf,Nothing))
    End Function
    
    Public Overridable Function ShouldSerializeCdtrSchmeId() As Boolean
        Return Not (Object.Equals(mcdtrSchmeId,Nothing))
    End Function
    
    ''' <summary>
    ''' Produces one XML document for the transaction and every descendant that has been created.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim output As IO.StreamReader = Nothing
        Dim strm As IO.MemoryStream = Nothing
        Try
            strm = New IO.MemoryStream
            Dim writerSettings As New System.Xml.XmlWriterSettings
            Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(strm, writerSettings)
            Serializer.Serialize(writer, Me)
            strm.Seek(0, IO.SeekOrigin.Begin)
            output = New IO.StreamReader(strm)
            Return output.ReadToEnd
        Finally
            If (Not (output) Is Nothing) Then
                output.Dispose
            End If
            If (Not (strm) Is Nothing) Then
                strm.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Try-style parse; bad input yields False and the exception, never a partially filled obj.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As DirectDebitTransactionSDD, ByRef exception As System.Exception) As Boolean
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
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As DirectDebitTransactionSDD) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As DirectDebitTransactionSDD
        Dim stringReader As IO.StringReader = Nothing
        Try
            stringReader = New IO.StringReader(input)
            Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(stringReader)),DirectDebitTransactionSDD)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' The stream is read from its current position and left open.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As IO.Stream) As DirectDebitTransactionSDD
        Return CType(Serializer.Deserialize(s),DirectDebitTransactionSDD)
    End Function
    
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    ''' <summary>
    ''' Same file handling as the other classes: the whole document goes out in one write, and any
    ''' existing file is replaced.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As IO.StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize
            Dim xmlFile As IO.FileInfo = New IO.FileInfo(fileName)
            streamWriter = xmlFile.CreateText
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' Wraps LoadFromFile(String) so that failures come back as False plus the exception.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As DirectDebitTransactionSDD, ByRef exception As System.Exception) As Boolean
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
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As DirectDebitTransactionSDD) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Opens read-only, reads everything, closes the file, then parses the text.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As DirectDebitTransactionSDD
        Dim file As IO.FileStream = Nothing
        Dim sr As IO.StreamReader = Nothing
        Try
            file = New IO.FileStream(fileName, IO.FileMode.Open, IO.FileAccess.Read)
            sr = New IO.StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            Return Deserialize(xmlString)
        Finally
            If (Not (file) Is Nothing) Then
                file.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
End Class

''' <summary>
''' Holds a single Id of type PartySEPA2, which is created on first read and written only after
''' that.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Xml.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.001.02")>  _
Public Class PartyIdentificationSEPA3
    
    Private mid As PartySEPA2
    
    ''' <summary>
    ''' Reading Id, even just to check it, stores a new PartySEPA2 and makes ShouldSerializeId
    ''' return True from then on.
    ''' </summary>
    Public Property Id() As PartySEPA2
        Get
            If (mid Is Nothing) Then
                mid = New PartySEPA2
            End If
            Return Me.mid
        End Get
        Set
            Me.mid = value
        End Set
    End Property
    
    Private Shared ReadOnly Property Serializer() As Xml.XmlSerializer
        Get
            If (sSerializer Is Nothing) Then
                sSerializer = New Xml.XmlSerializerFactory().CreateSerializer(GetType(PartyIdentificationSEPA3))
            End If
            Return sSerializer
        End Get
    End Property
    Private Shared sSerializer As Xml.XmlSerializer
    
    ''' <summary>
    ''' Tests mid, not Id, for the same reason as the other ShouldSerialize methods: the getter
    ''' would create the object.
    ''' </summary>
    Public Overridable Function ShouldSerializeId() As Boolean
        Return Not (Object.Equals(mid,Nothing))
    End Function
    
    ''' <summary>
    ''' Produces a document whose only possible child element is Id.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim output As IO.StreamReader = Nothing
        Dim strm As IO.MemoryStream = Nothing
        Try
            strm = New IO.MemoryStream
            Dim writerSettings As New System.Xml.XmlWriterSettings
            Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(strm, writerSettings)
            Serializer.Serialize(writer, Me)
            strm.Seek(0, IO.SeekOrigin.Begin)
            output = New IO.StreamReader(strm)
            Return output.ReadToEnd
        Finally
            If (Not (output) Is Nothing) Then
                output.Dispose
            End If
            If (Not (strm) Is Nothing) Then
                strm.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Try-style: returns False for bad input instead of throwing.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As PartyIdentificationSEPA3, ByRef exception As System.Exception) As Boolean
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
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As PartyIdentificationSEPA3) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As PartyIdentificationSEPA3
        Dim stringReader As IO.StringReader = Nothing
        Try
            stringReader = New IO.StringReader(input)
            Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(stringReader)),PartyIdentificationSEPA3)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' The caller keeps the stream open and is responsible for its position.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As IO.Stream) As PartyIdentificationSEPA3
        Return CType(Serializer.Deserialize(s),PartyIdentificationSEPA3)
    End Function
    
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    ''' <summary>
    ''' Writes over an existing file of the same name.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As IO.StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize
            Dim xmlFile As IO.FileInfo = New IO.FileInfo(fileName)
            streamWriter = xmlFile.CreateText
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' On failure obj is Nothing and exception holds the cause, for example FileNotFoundException.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As PartyIdentificationSEPA3, ByRef exception As System.Exception) As Boolean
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
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As PartyIdentificationSEPA3) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Opens with FileAccess.Read, so a file that another process holds open for writing can still
    ''' make the open fail, depending on that process's sharing mode.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As PartyIdentificationSEPA3
        Dim file As IO.FileStream = Nothing
        Dim sr As IO.StreamReader = Nothing
        Try
            file = New IO.FileStream(fileName, IO.FileMode.Open, IO.FileAccess.Read)
            sr = New IO.StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            Return Deserialize(xmlString)
        Finally
            ' After Close these calls add nothing on success; on failure they release the handles.
            If (Not (file) Is Nothing) Then
                file.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
End Class

End Namespace
