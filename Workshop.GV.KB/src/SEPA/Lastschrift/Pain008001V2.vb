' Maps five element types of the ISO 20022 pain.008.001.02 direct-debit schema onto classes that
' XmlSerializer converts to XML and back. Each class keeps its data in private fields behind
' properties. Reference-typed children are created the first time their property is read, so their
' ShouldSerialize methods test the raw field to leave untouched children out of the output. Every
' class carries the same persistence set: a lazily built shared serializer, Serialize to a string,
' Deserialize from a string or stream, and SaveToFile and LoadFromFile, which route through
' Serialize and Deserialize(String). The Boolean overloads wrap the throwing ones and hand back
' the exception instead of raising it.
Imports System.Xml.Serialization
Imports System.IO


Namespace SEPA.Lastschrift
    ''' <summary>
    ''' Party made of a name and an optional postal address; PaymentInstructionInformationSDD below
    ''' holds one as Cdtr. The XmlType namespace places its elements in the pain.008.001.02
    ''' namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.001.02")>  _
    Public Class PartyIdentificationSEPA5

        ''' <summary>
        ''' Nothing and "" both cause ShouldSerializeNm to drop the Nm element.
        ''' </summary>
        Private mnm As String

        ''' <summary>
        ''' Stays Nothing until PstlAdr is read or assigned, and ShouldSerializePstlAdr looks only
        ''' at this field.
        ''' </summary>
        Private mpstlAdr As PostalAddressSEPA

        Public Property Nm() As String
            Get
                Return Me.mnm
            End Get
            Set
                Me.mnm = value
            End Set
        End Property

        Public Property PstlAdr() As PostalAddressSEPA
            Get
                ' Creates an empty address on first read, so callers can write
                ' obj.PstlAdr.Something without a null check. As a side effect, merely reading the
                ' property makes PstlAdr appear in the serialized output.
                If (mpstlAdr Is Nothing) Then
                    Me.mpstlAdr = New PostalAddressSEPA()
                End If
                Return Me.mpstlAdr
            End Get
            Set
                Me.mpstlAdr = value
            End Set
        End Property

        ''' <summary>
        ''' Shared by all instances of this class and built on the first use of Serializer. Building
        ''' an XmlSerializer is costly, so the one instance is reused for the rest of the process.
        ''' </summary>
        Private Shared sSerializer As XmlSerializer
        Private Shared ReadOnly Property Serializer As XmlSerializer
            Get
                If sSerializer Is Nothing Then
                    Dim factory As New XmlSerializerFactory
                    sSerializer = factory.CreateSerializer(GetType(PartyIdentificationSEPA5))
                End If
                Return sSerializer
            End Get
        End Property
        ''' <summary>
        ''' Reads the field rather than PstlAdr, because the getter would create an address and make
        ''' this return True every time. Example: a fresh instance serializes without PstlAdr. After
        ''' a single read of PstlAdr, an empty PstlAdr element is written.
        ''' </summary>
        Public Overridable Function ShouldSerializePstlAdr() As Boolean
            Return Not Object.Equals(Me.mpstlAdr, CType(Nothing, PostalAddressSEPA))
        End Function
        Public Overridable Function ShouldSerializeNm() As Boolean
            ' Nm has no lazy getter, so going through the property here has no side effect.
            Return Not String.IsNullOrEmpty(Me.Nm)
        End Function
        ''' <summary>
        ''' Writes this object as a complete XML document into memory and returns it as text.
        ''' </summary>
        Public Overridable Function Serialize() As String
            Dim s As StreamReader = Nothing
            Dim m As MemoryStream = Nothing
            Try
                m = New MemoryStream
                Dim settings As New System.Xml.XmlWriterSettings
                ' Default XmlWriterSettings produce UTF-8 with an XML declaration and no
                ' indentation.
                Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(m, settings)
                Serializer.Serialize(writer, Me)
                ' Rewinds the stream after writing, so that ReadToEnd starts at the first byte
                ' instead of returning an empty string.
                m.Seek(0, SeekOrigin.Begin)
                ' StreamReader detects the UTF-8 byte order mark the writer emitted and does not
                ' copy it into the returned string.
                s = New StreamReader(m)
                Return s.ReadToEnd()
            Finally
                ' Disposing the reader also closes m, and the second Dispose on the MemoryStream
                ' does nothing.
                If (s IsNot Nothing) Then s.Dispose()
                If (m IsNot Nothing) Then m.Dispose()
            End Try
        End Function
        ''' <summary>
        ''' Sets both ByRef outputs before trying, so a failed call always leaves obj as Nothing and
        ''' exception holding the cause. Any exception is caught, including a null input or
        ''' malformed XML.
        ''' </summary>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As PartyIdentificationSEPA5, ByRef exception As System.Exception) As Boolean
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
        ''' Same as the overload above, but the exception detail is dropped and the caller only
        ''' learns True or False.
        ''' </summary>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As PartyIdentificationSEPA5) As Boolean
            Dim exception As System.Exception = Nothing
            Return Deserialize(input, obj, exception)
        End Function
        ''' <summary>
        ''' Throwing form that the other string overloads call. A Nothing input makes the
        ''' StringReader constructor throw ArgumentNullException, and XML that does not match the
        ''' type makes the serializer throw InvalidOperationException.
        ''' </summary>
        Public Shared Function Deserialize(ByVal input As String) As PartyIdentificationSEPA5
            Dim s As StringReader = Nothing
            Try
                s = New StringReader(input)
                Return DirectCast(Serializer.Deserialize(System.Xml.XmlReader.Create(s)), PartyIdentificationSEPA5)
            Finally
                If (s IsNot Nothing) Then s.Dispose()
            End Try
        End Function
        ''' <summary>
        ''' Reads from the stream's current position and does not dispose the stream, which stays
        ''' with the caller.
        ''' </summary>
        Public Shared Function Deserialize(ByVal s As System.IO.Stream) As PartyIdentificationSEPA5
            Return DirectCast(Serializer.Deserialize(s), PartyIdentificationSEPA5)
        End Function
        ''' <summary>
        ''' Non-throwing form of SaveToFile. On False, the file may be missing, unchanged or partly
        ''' written, depending on where the failure occurred.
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
        Public Overridable Sub SaveToFile(ByVal fileName As String)
            Dim sw As StreamWriter = Nothing
            Try
                ' The XML is built before the file is opened, so if serialization fails, an
                ' existing file is not truncated.
                Dim xml As String = Serialize()
                Dim info As New System.IO.FileInfo(fileName)
                ' CreateText creates the file, or overwrites it if it exists, and writes UTF-8.
                sw = info.CreateText
                ' WriteLine appends a line break after the document, so the file ends with one
                ' newline more than Serialize returns.
                sw.WriteLine(xml)
                ' The Finally block still disposes the writer if WriteLine throws. After this
                ' Close, that Dispose does nothing.
                sw.Close()
            Finally
                If (sw IsNot Nothing) Then sw.Dispose()
            End Try
        End Sub
        ''' <summary>
        ''' Sets obj to Nothing before trying, so a missing file or bad XML yields False, obj
        ''' Nothing and the cause in exception.
        ''' </summary>
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As PartyIdentificationSEPA5, ByRef exception As System.Exception) As Boolean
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
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As PartyIdentificationSEPA5) As Boolean
            Dim exception As System.Exception = Nothing
            Return LoadFromFile(fileName, obj, exception)
        End Function
        ''' <summary>
        ''' Reads the whole file into a string, then parses it with Deserialize(String).
        ''' FileMode.Open throws FileNotFoundException when the file is absent.
        ''' </summary>
        Public Shared Function LoadFromFile(ByVal fileName As String) As PartyIdentificationSEPA5
            Dim file As System.IO.FileStream = Nothing
            Dim sr As System.IO.StreamReader = Nothing
            Try
                file = New System.IO.FileStream(fileName, FileMode.Open, FileAccess.Read)
                sr = New StreamReader(file)
                Dim str As String = sr.ReadToEnd
                sr.Close()
                ' Both streams are closed before parsing, so the file handle is released even if
                ' Deserialize then throws.
                file.Close()
                Return Deserialize(str)
            Finally
                If (file IsNot Nothing) Then file.Dispose()
                If (sr IsNot Nothing) Then sr.Dispose()
            End Try
        End Function
    End Class

    ''' <summary>
    ''' One payment-information block of a direct-debit message: identifiers, totals, collection
    ''' date, the Cdtr party and its account, agent and scheme id, and the list of DrctDbtTxInf
    ''' entries.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.001.02")>  _
    Public Class PaymentInstructionInformationSDD

        Private mpmtInfId As String

        Private mpmtMtd As PaymentMethod2Code

        ''' <summary>
        ''' Value type without a ShouldSerialize method, so BtchBookg is written even when left at
        ''' False.
        ''' </summary>
        Private mbtchBookg As Boolean

        ''' <summary>
        ''' Kept as text and never derived from DrctDbtTxInf. The caller must set it to match, e.g.
        ''' "3" for three entries in the list. Nothing or "" drops the element.
        ''' </summary>
        Private mnbOfTxs As String

        ''' <summary>
        ''' Not computed from the transactions, so the caller sets the total. For example, entries
        ''' of 10.50 and 4.25 give 14.75. It is written even when it is 0.
        ''' </summary>
        Private mctrlSum As Decimal

        Private mpmtTpInf As PaymentTypeInformationSDD

        ''' <summary>
        ''' With no ShouldSerialize method, an unset date is written as Date.MinValue's day.
        ''' </summary>
        Private mreqdColltnDt As Date

        Private mcdtr As PartyIdentificationSEPA5

        Private mcdtrAcct As CashAccountSEPA1

        Private mcdtrAgt As BranchAndFinancialInstitutionIdentificationSEPA3

        Private multmtCdtr As PartyIdentificationSEPA1

        ''' <summary>
        ''' Enum field that starts at the enum's zero value. It is written whether or not it was
        ''' assigned.
        ''' </summary>
        Private mchrgBr As ChargeBearerTypeSEPACode

        Private mcdtrSchmeId As PartyIdentificationSEPA3

        ''' <summary>
        ''' Created on first read of DrctDbtTxInf. The serializer also reads the property and adds
        ''' parsed entries to the list it returns.
        ''' </summary>
        Private mdrctDbtTxInf As System.Collections.Generic.List(Of DirectDebitTransactionInformationSDD)

        Public Property PmtInfId() As String
            Get
                Return Me.mpmtInfId
            End Get
            Set
                Me.mpmtInfId = value
            End Set
        End Property

        Public Property PmtMtd() As PaymentMethod2Code
            Get
                Return Me.mpmtMtd
            End Get
            Set
                Me.mpmtMtd = value
            End Set
        End Property

        Public Property BtchBookg() As Boolean
            Get
                Return Me.mbtchBookg
            End Get
            Set
                Me.mbtchBookg = value
            End Set
        End Property

        Public Property NbOfTxs() As String
            Get
                Return Me.mnbOfTxs
            End Get
            Set
                Me.mnbOfTxs = value
            End Set
        End Property

        Public Property CtrlSum() As Decimal
            Get
                Return Me.mctrlSum
            End Get
            Set
                Me.mctrlSum = value
            End Set
        End Property

        Public Property PmtTpInf() As PaymentTypeInformationSDD
            Get
                ' As with the other child properties here, reading creates an empty
                ' PaymentTypeInformationSDD, which then gets serialized as an empty PmtTpInf
                ' element.
                If (mpmtTpInf Is Nothing) Then
                    Me.mpmtTpInf = New PaymentTypeInformationSDD()
                End If
                Return Me.mpmtTpInf
            End Get
            Set
                Me.mpmtTpInf = value
            End Set
        End Property

        ''' <summary>
        ''' DataType "date" makes the serializer write and read only the day part, with no time or
        ''' offset. Any time of day set on the value is lost in the XML.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>
        Public Property ReqdColltnDt() As Date
            Get
                Return Me.mreqdColltnDt
            End Get
            Set
                Me.mreqdColltnDt = value
            End Set
        End Property

        Public Property Cdtr() As PartyIdentificationSEPA5
            Get
                ' Reading Cdtr never returns Nothing, but it turns on Cdtr output through
                ' ShouldSerializeCdtr.
                If (mcdtr Is Nothing) Then
                    Me.mcdtr = New PartyIdentificationSEPA5()
                End If
                Return Me.mcdtr
            End Get
            Set
                Me.mcdtr = value
            End Set
        End Property

        Public Property CdtrAcct() As CashAccountSEPA1
            Get
                If (mcdtrAcct Is Nothing) Then
                    Me.mcdtrAcct = New CashAccountSEPA1()
                End If
                Return Me.mcdtrAcct
            End Get
            Set
                Me.mcdtrAcct = value
            End Set
        End Property

        Public Property CdtrAgt() As BranchAndFinancialInstitutionIdentificationSEPA3
            Get
                If (mcdtrAgt Is Nothing) Then
                    Me.mcdtrAgt = New BranchAndFinancialInstitutionIdentificationSEPA3()
                End If
                Return Me.mcdtrAgt
            End Get
            Set
                Me.mcdtrAgt = value
            End Set
        End Property

        ''' <summary>
        ''' Read only this property when an ultimate creditor is wanted, because the first read
        ''' alone causes an UltmtCdtr element to be emitted.
        ''' </summary>
        Public Property UltmtCdtr() As PartyIdentificationSEPA1
            Get
                If (multmtCdtr Is Nothing) Then
                    Me.multmtCdtr = New PartyIdentificationSEPA1()
                End If
                Return Me.multmtCdtr
            End Get
            Set
                Me.multmtCdtr = value
            End Set
        End Property

        Public Property ChrgBr() As ChargeBearerTypeSEPACode
            Get
                Return Me.mchrgBr
            End Get
            Set
                Me.mchrgBr = value
            End Set
        End Property

        Public Property CdtrSchmeId() As PartyIdentificationSEPA3
            Get
                If (mcdtrSchmeId Is Nothing) Then
                    Me.mcdtrSchmeId = New PartyIdentificationSEPA3()
                End If
                Return Me.mcdtrSchmeId
            End Get
            Set
                Me.mcdtrSchmeId = value
            End Set
        End Property

        ''' <summary>
        ''' Each list entry becomes its own DrctDbtTxInf element directly inside this block, with no
        ''' wrapper element. An empty list emits none.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("DrctDbtTxInf")>
        Public Property DrctDbtTxInf() As System.Collections.Generic.List(Of DirectDebitTransactionInformationSDD)
            Get
                ' The serializer calls this getter to fill the list, so the getter must not return
                ' Nothing.
                If (mdrctDbtTxInf Is Nothing) Then
                    Me.mdrctDbtTxInf = New System.Collections.Generic.List(Of DirectDebitTransactionInformationSDD)()
                End If
                Return Me.mdrctDbtTxInf
            End Get
            Set
                Me.mdrctDbtTxInf = value
            End Set
        End Property

        Private Shared sSerializer As XmlSerializer
        Private Shared ReadOnly Property Serializer As XmlSerializer
            Get
                If sSerializer Is Nothing Then
                    Dim factory As New XmlSerializerFactory
                    sSerializer = factory.CreateSerializer(GetType(PaymentInstructionInformationSDD))
                End If
                Return sSerializer
            End Get
        End Property
        ''' <summary>
        ''' This and the next five checks test the backing fields directly. Each child element is
        ''' written only if that child was read or assigned a non-Nothing value.
        ''' </summary>
        Public Overridable Function ShouldSerializePmtTpInf() As Boolean
            Return Not Object.Equals(Me.mpmtTpInf, CType(Nothing, PaymentTypeInformationSDD))
        End Function
        Public Overridable Function ShouldSerializeCdtr() As Boolean
            Return Not Object.Equals(Me.mcdtr, CType(Nothing, PartyIdentificationSEPA5))
        End Function
        Public Overridable Function ShouldSerializeCdtrAcct() As Boolean
            Return Not Object.Equals(Me.mcdtrAcct, CType(Nothing, CashAccountSEPA1))
        End Function
        Public Overridable Function ShouldSerializeCdtrAgt() As Boolean
            Return Not Object.Equals(Me.mcdtrAgt, CType(Nothing, BranchAndFinancialInstitutionIdentificationSEPA3))
        End Function
        Public Overridable Function ShouldSerializeUltmtCdtr() As Boolean
            Return Not Object.Equals(Me.multmtCdtr, CType(Nothing, PartyIdentificationSEPA1))
        End Function
        Public Overridable Function ShouldSerializeCdtrSchmeId() As Boolean
            Return Not Object.Equals(Me.mcdtrSchmeId, CType(Nothing, PartyIdentificationSEPA3))
        End Function
        ''' <summary>
        ''' PmtInfId and NbOfTxs have plain getters, so the property can be used, and Nothing or ""
        ''' suppresses the element.
        ''' </summary>
        Public Overridable Function ShouldSerializePmtInfId() As Boolean
            Return Not String.IsNullOrEmpty(Me.PmtInfId)
        End Function
        Public Overridable Function ShouldSerializeNbOfTxs() As Boolean
            Return Not String.IsNullOrEmpty(Me.NbOfTxs)
        End Function

        ''' <summary>
        ''' Same in-memory round trip as PartyIdentificationSEPA5.Serialize. The whole block,
        ''' including every transaction entry, becomes one string.
        ''' </summary>
        Public Overridable Function Serialize() As String
            Dim s As StreamReader = Nothing
            Dim m As MemoryStream = Nothing
            Try
                m = New MemoryStream
                Dim settings As New System.Xml.XmlWriterSettings
                Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(m, settings)
                Serializer.Serialize(writer, Me)
                ' Rewinding is needed before reading, or the result would be an empty string.
                m.Seek(0, SeekOrigin.Begin)
                s = New StreamReader(m)
                Return s.ReadToEnd()
            Finally
                If (s IsNot Nothing) Then s.Dispose()
                If (m IsNot Nothing) Then m.Dispose()
            End Try
        End Function

        ''' <summary>
        ''' Sets obj and exception to Nothing first and catches every exception, so a False result
        ''' always comes with obj Nothing.
        ''' </summary>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As PaymentInstructionInformationSDD, ByRef exception As System.Exception) As Boolean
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

        Public Shared Function Deserialize(ByVal input As String, ByRef obj As PaymentInstructionInformationSDD) As Boolean
            Dim exception As System.Exception = Nothing
            Return Deserialize(input, obj, exception)
        End Function
        ''' <summary>
        ''' Parses a document whose root is this type. Transaction entries arrive through the
        ''' DrctDbtTxInf getter.
        ''' </summary>
        Public Shared Function Deserialize(ByVal input As String) As PaymentInstructionInformationSDD
            Dim s As StringReader = Nothing
            Try
                s = New StringReader(input)
                Return DirectCast(Serializer.Deserialize(System.Xml.XmlReader.Create(s)), PaymentInstructionInformationSDD)
            Finally
                If (s IsNot Nothing) Then s.Dispose()
            End Try
        End Function
        ''' <summary>
        ''' The stream is read from its current position and is not closed here.
        ''' </summary>
        Public Shared Function Deserialize(ByVal s As System.IO.Stream) As PaymentInstructionInformationSDD
            Return DirectCast(Serializer.Deserialize(s), PaymentInstructionInformationSDD)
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
        ''' Serializes fully before opening the file, then overwrites or creates it and adds a
        ''' trailing newline.
        ''' </summary>
        Public Overridable Sub SaveToFile(ByVal fileName As String)
            Dim sw As StreamWriter = Nothing
            Try
                Dim xml As String = Serialize()
                Dim info As New System.IO.FileInfo(fileName)
                sw = info.CreateText
                sw.WriteLine(xml)
                sw.Close()
            Finally
                If (sw IsNot Nothing) Then sw.Dispose()
            End Try
        End Sub
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As PaymentInstructionInformationSDD, ByRef exception As System.Exception) As Boolean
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
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As PaymentInstructionInformationSDD) As Boolean
            Dim exception As System.Exception = Nothing
            Return LoadFromFile(fileName, obj, exception)
        End Function
        ''' <summary>
        ''' Reads the file to a string, releases it, then parses the string. A missing file throws
        ''' from the FileStream constructor.
        ''' </summary>
        Public Shared Function LoadFromFile(ByVal fileName As String) As PaymentInstructionInformationSDD
            Dim file As System.IO.FileStream = Nothing
            Dim sr As System.IO.StreamReader = Nothing
            Try
                file = New System.IO.FileStream(fileName, FileMode.Open, FileAccess.Read)
                sr = New StreamReader(file)
                Dim str As String = sr.ReadToEnd
                sr.Close()
                file.Close()
                Return Deserialize(str)
            Finally
                If (file IsNot Nothing) Then file.Dispose()
                If (sr IsNot Nothing) Then sr.Dispose()
            End Try
        End Function
    End Class

    ''' <summary>
    ''' Holds a single string that is written as either a Cd element or a Prtry element, depending
    ''' on ItemElementName.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.001.02")>  _
    Public Class PersonIdentificationSchemeName1Choice

        Private mitem As String

        ''' <summary>
        ''' Selector for Item's element name. It starts at ItemChoiceType1's zero value, so set it
        ''' together with Item.
        ''' </summary>
        Private mitemElementName As ItemChoiceType1

        ''' <summary>
        ''' XmlChoiceIdentifier makes the serializer read ItemElementName to choose between Cd and
        ''' Prtry on output. On input, it sets ItemElementName from whichever element it found.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Cd"),  _
         System.Xml.Serialization.XmlElementAttribute("Prtry"),  _
         System.Xml.Serialization.XmlChoiceIdentifierAttribute("ItemElementName")>  _
        Public Property Item() As String
            Get
                Return Me.mitem
            End Get
            Set
                Me.mitem = value
            End Set
        End Property

        ''' <summary>
        ''' XmlIgnore keeps the selector out of the XML, where it exists only as the choice of
        ''' element name.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ItemElementName() As ItemChoiceType1
            Get
                Return Me.mitemElementName
            End Get
            Set
                Me.mitemElementName = value
            End Set
        End Property

        Private Shared sSerializer As XmlSerializer
        Private Shared ReadOnly Property Serializer As XmlSerializer
            Get
                If sSerializer Is Nothing Then
                    Dim factory As New XmlSerializerFactory
                    sSerializer = factory.CreateSerializer(GetType(PersonIdentificationSchemeName1Choice))
                End If
                Return sSerializer
            End Get
        End Property
        ''' <summary>
        ''' With Item Nothing or "", neither Cd nor Prtry is written and ItemElementName has no
        ''' effect.
        ''' </summary>
        Public Overridable Function ShouldSerializeItem() As Boolean
            Return Not String.IsNullOrEmpty(Me.Item)
        End Function
        ''' <summary>
        ''' Serializes the choice on its own as a full document, using the serializer cached for
        ''' this type.
        ''' </summary>
        Public Overridable Function Serialize() As String
            Dim s As StreamReader = Nothing
            Dim m As MemoryStream = Nothing
            Try
                m = New MemoryStream
                Dim settings As New System.Xml.XmlWriterSettings
                Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(m, settings)
                Serializer.Serialize(writer, Me)
                m.Seek(0, SeekOrigin.Begin)
                s = New StreamReader(m)
                Return s.ReadToEnd()
            Finally
                If (s IsNot Nothing) Then s.Dispose()
                If (m IsNot Nothing) Then m.Dispose()
            End Try
        End Function
        ''' <summary>
        ''' Non-throwing parse: returns False with obj Nothing and the caught exception on any
        ''' failure.
        ''' </summary>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As PersonIdentificationSchemeName1Choice, ByRef exception As System.Exception) As Boolean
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
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As PersonIdentificationSchemeName1Choice) As Boolean
            Dim exception As System.Exception = Nothing
            Return Deserialize(input, obj, exception)
        End Function
        ''' <summary>
        ''' An element name outside the choice makes the serializer fail, and the Boolean overloads
        ''' turn that into False.
        ''' </summary>
        Public Shared Function Deserialize(ByVal input As String) As PersonIdentificationSchemeName1Choice
            Dim s As StringReader = Nothing
            Try
                s = New StringReader(input)
                Return DirectCast(Serializer.Deserialize(System.Xml.XmlReader.Create(s)), PersonIdentificationSchemeName1Choice)
            Finally
                If (s IsNot Nothing) Then s.Dispose()
            End Try
        End Function
        Public Shared Function Deserialize(ByVal s As System.IO.Stream) As PersonIdentificationSchemeName1Choice
            Return DirectCast(Serializer.Deserialize(s), PersonIdentificationSchemeName1Choice)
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
        ''' Builds the XML first, so a serialization error leaves an existing file as it was.
        ''' </summary>
        Public Overridable Sub SaveToFile(ByVal fileName As String)
            Dim sw As StreamWriter = Nothing
            Try
                Dim xml As String = Serialize()
                Dim info As New System.IO.FileInfo(fileName)
                sw = info.CreateText
                sw.WriteLine(xml)
                sw.Close()
            Finally
                If (sw IsNot Nothing) Then sw.Dispose()
            End Try
        End Sub
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As PersonIdentificationSchemeName1Choice, ByRef exception As System.Exception) As Boolean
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
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As PersonIdentificationSchemeName1Choice) As Boolean
            Dim exception As System.Exception = Nothing
            Return LoadFromFile(fileName, obj, exception)
        End Function
        ''' <summary>
        ''' Opens the file read-only, reads it fully, closes it, then parses the text.
        ''' </summary>
        Public Shared Function LoadFromFile(ByVal fileName As String) As PersonIdentificationSchemeName1Choice
            Dim file As System.IO.FileStream = Nothing
            Dim sr As System.IO.StreamReader = Nothing
            Try
                file = New System.IO.FileStream(fileName, FileMode.Open, FileAccess.Read)
                sr = New StreamReader(file)
                Dim str As String = sr.ReadToEnd
                sr.Close()
                file.Close()
                Return Deserialize(str)
            Finally
                If (file IsNot Nothing) Then file.Dispose()
                If (sr IsNot Nothing) Then sr.Dispose()
            End Try
        End Function
    End Class

    ''' <summary>
    ''' Identifier value with an optional scheme name and issuer. The scheme name is held as a
    ''' PersonIdentificationSchemeName1Choice.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.001.02")>  _
    Public Class GenericPersonIdentification1

        Private mid As String

        ''' <summary>
        ''' Nothing until SchmeNm is touched, so ShouldSerializeSchmeNm can tell whether a scheme
        ''' name was ever used.
        ''' </summary>
        Private mschmeNm As PersonIdentificationSchemeName1Choice

        Private missr As String

        Public Property Id() As String
            Get
                Return Me.mid
            End Get
            Set
                Me.mid = value
            End Set
        End Property

        Public Property SchmeNm() As PersonIdentificationSchemeName1Choice
            Get
                ' First read creates an empty choice. If Item is never set afterwards, an empty
                ' SchmeNm element is still written.
                If (mschmeNm Is Nothing) Then
                    Me.mschmeNm = New PersonIdentificationSchemeName1Choice()
                End If
                Return Me.mschmeNm
            End Get
            Set
                Me.mschmeNm = value
            End Set
        End Property

        Public Property Issr() As String
            Get
                Return Me.missr
            End Get
            Set
                Me.missr = value
            End Set
        End Property

        Private Shared sSerializer As XmlSerializer
        Private Shared ReadOnly Property Serializer As XmlSerializer
            Get
                If sSerializer Is Nothing Then
                    Dim factory As New XmlSerializerFactory
                    sSerializer = factory.CreateSerializer(GetType(GenericPersonIdentification1))
                End If
                Return sSerializer
            End Get
        End Property
        ''' <summary>
        ''' Example: setting only Id writes just Id. Setting SchmeNm.Item and ItemElementName adds
        ''' SchmeNm with a Cd or Prtry child.
        ''' </summary>
        Public Overridable Function ShouldSerializeSchmeNm() As Boolean
            Return Not Object.Equals(Me.mschmeNm, CType(Nothing, PersonIdentificationSchemeName1Choice))
        End Function
        ''' <summary>
        ''' Id and Issr are plain strings, and empty or Nothing values are left out of the output.
        ''' </summary>
        Public Overridable Function ShouldSerializeId() As Boolean
            Return Not String.IsNullOrEmpty(Me.Id)
        End Function
        Public Overridable Function ShouldSerializeIssr() As Boolean
            Return Not String.IsNullOrEmpty(Me.Issr)
        End Function
        ''' <summary>
        ''' Serializes this identification and its nested scheme name in one document.
        ''' </summary>
        Public Overridable Function Serialize() As String
            Dim s As StreamReader = Nothing
            Dim m As MemoryStream = Nothing
            Try
                m = New MemoryStream
                Dim settings As New System.Xml.XmlWriterSettings
                Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(m, settings)
                Serializer.Serialize(writer, Me)
                m.Seek(0, SeekOrigin.Begin)
                s = New StreamReader(m)
                Return s.ReadToEnd()
            Finally
                If (s IsNot Nothing) Then s.Dispose()
                If (m IsNot Nothing) Then m.Dispose()
            End Try
        End Function
        ''' <summary>
        ''' Catches every failure and reports it through exception, leaving obj Nothing.
        ''' </summary>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As GenericPersonIdentification1, ByRef exception As System.Exception) As Boolean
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
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As GenericPersonIdentification1) As Boolean
            Dim exception As System.Exception = Nothing
            Return Deserialize(input, obj, exception)
        End Function
        ''' <summary>
        ''' Parses with the cached serializer. A Nothing input throws ArgumentNullException before
        ''' any parsing starts.
        ''' </summary>
        Public Shared Function Deserialize(ByVal input As String) As GenericPersonIdentification1
            Dim s As StringReader = Nothing
            Try
                s = New StringReader(input)
                Return DirectCast(Serializer.Deserialize(System.Xml.XmlReader.Create(s)), GenericPersonIdentification1)
            Finally
                If (s IsNot Nothing) Then s.Dispose()
            End Try
        End Function
        ''' <summary>
        ''' Leaves the caller's stream open after reading.
        ''' </summary>
        Public Shared Function Deserialize(ByVal s As System.IO.Stream) As GenericPersonIdentification1
            Return DirectCast(Serializer.Deserialize(s), GenericPersonIdentification1)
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
        ''' Overwrites fileName with the serialized XML plus a trailing line break.
        ''' </summary>
        Public Overridable Sub SaveToFile(ByVal fileName As String)
            Dim sw As StreamWriter = Nothing
            Try
                Dim xml As String = Serialize()
                Dim info As New System.IO.FileInfo(fileName)
                sw = info.CreateText
                sw.WriteLine(xml)
                sw.Close()
            Finally
                If (sw IsNot Nothing) Then sw.Dispose()
            End Try
        End Sub
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As GenericPersonIdentification1, ByRef exception As System.Exception) As Boolean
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
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As GenericPersonIdentification1) As Boolean
            Dim exception As System.Exception = Nothing
            Return LoadFromFile(fileName, obj, exception)
        End Function
        ''' <summary>
        ''' The file is fully read and closed before Deserialize(String) runs.
        ''' </summary>
        Public Shared Function LoadFromFile(ByVal fileName As String) As GenericPersonIdentification1
            Dim file As System.IO.FileStream = Nothing
            Dim sr As System.IO.StreamReader = Nothing
            Try
                file = New System.IO.FileStream(fileName, FileMode.Open, FileAccess.Read)
                sr = New StreamReader(file)
                Dim str As String = sr.ReadToEnd
                sr.Close()
                file.Close()
                Return Deserialize(str)
            Finally
                If (file IsNot Nothing) Then file.Dispose()
                If (sr IsNot Nothing) Then sr.Dispose()
            End Try
        End Function
    End Class

    ''' <summary>
    ''' Birth data of a person: a date that is always written, plus optional province, city and
    ''' country strings.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.001.02")>  _
    Public Class DateAndPlaceOfBirth

        ''' <summary>
        ''' Value type with no ShouldSerialize method, so BirthDt is emitted even when left at
        ''' Date.MinValue.
        ''' </summary>
        Private mbirthDt As Date

        Private mprvcOfBirth As String

        Private mcityOfBirth As String

        Private mctryOfBirth As String

        ''' <summary>
        ''' Only the day part goes into the XML. A time component set on the Date is not written.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>
        Public Property BirthDt() As Date
            Get
                Return Me.mbirthDt
            End Get
            Set
                Me.mbirthDt = value
            End Set
        End Property

        Public Property PrvcOfBirth() As String
            Get
                Return Me.mprvcOfBirth
            End Get
            Set
                Me.mprvcOfBirth = value
            End Set
        End Property

        Public Property CityOfBirth() As String
            Get
                Return Me.mcityOfBirth
            End Get
            Set
                Me.mcityOfBirth = value
            End Set
        End Property

        Public Property CtryOfBirth() As String
            Get
                Return Me.mctryOfBirth
            End Get
            Set
                Me.mctryOfBirth = value
            End Set
        End Property

        Private Shared sSerializer As XmlSerializer
        Private Shared ReadOnly Property Serializer As XmlSerializer
            Get
                If sSerializer Is Nothing Then
                    Dim factory As New XmlSerializerFactory
                    sSerializer = factory.CreateSerializer(GetType(DateAndPlaceOfBirth))
                End If
                Return sSerializer
            End Get
        End Property
        ''' <summary>
        ''' Each of the three place fields is omitted when Nothing or "", independently of the
        ''' others.
        ''' </summary>
        Public Overridable Function ShouldSerializePrvcOfBirth() As Boolean
            Return Not String.IsNullOrEmpty(Me.PrvcOfBirth)
        End Function
        Public Overridable Function ShouldSerializeCityOfBirth() As Boolean
            Return Not String.IsNullOrEmpty(Me.CityOfBirth)
        End Function
        Public Overridable Function ShouldSerializeCtryOfBirth() As Boolean
            Return Not String.IsNullOrEmpty(Me.CtryOfBirth)
        End Function
        ''' <summary>
        ''' Serializes the birth data as a standalone document using this type's shared serializer.
        ''' </summary>
        Public Overridable Function Serialize() As String
            Dim s As StreamReader = Nothing
            Dim m As MemoryStream = Nothing
            Try
                m = New MemoryStream
                Dim settings As New System.Xml.XmlWriterSettings
                Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(m, settings)
                Serializer.Serialize(writer, Me)
                m.Seek(0, SeekOrigin.Begin)
                s = New StreamReader(m)
                Return s.ReadToEnd()
            Finally
                If (s IsNot Nothing) Then s.Dispose()
                If (m IsNot Nothing) Then m.Dispose()
            End Try
        End Function
        ''' <summary>
        ''' Failure yields False, obj Nothing and the caught exception. No exception escapes.
        ''' </summary>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As DateAndPlaceOfBirth, ByRef exception As System.Exception) As Boolean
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
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As DateAndPlaceOfBirth) As Boolean
            Dim exception As System.Exception = Nothing
            Return Deserialize(input, obj, exception)
        End Function
        ''' <summary>
        ''' Throws on a Nothing input or on XML that does not map to this type.
        ''' </summary>
        Public Shared Function Deserialize(ByVal input As String) As DateAndPlaceOfBirth
            Dim s As StringReader = Nothing
            Try
                s = New StringReader(input)
                Return DirectCast(Serializer.Deserialize(System.Xml.XmlReader.Create(s)), DateAndPlaceOfBirth)
            Finally
                If (s IsNot Nothing) Then s.Dispose()
            End Try
        End Function
        Public Shared Function Deserialize(ByVal s As System.IO.Stream) As DateAndPlaceOfBirth
            Return DirectCast(Serializer.Deserialize(s), DateAndPlaceOfBirth)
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
        ''' Serialization happens before the file is created, and the output ends with a newline.
        ''' </summary>
        Public Overridable Sub SaveToFile(ByVal fileName As String)
            Dim sw As StreamWriter = Nothing
            Try
                Dim xml As String = Serialize()
                Dim info As New System.IO.FileInfo(fileName)
                sw = info.CreateText
                sw.WriteLine(xml)
                sw.Close()
            Finally
                If (sw IsNot Nothing) Then sw.Dispose()
            End Try
        End Sub
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As DateAndPlaceOfBirth, ByRef exception As System.Exception) As Boolean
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
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As DateAndPlaceOfBirth) As Boolean
            Dim exception As System.Exception = Nothing
            Return LoadFromFile(fileName, obj, exception)
        End Function
        ''' <summary>
        ''' Missing files and parse errors propagate. Use the Boolean overloads above to receive
        ''' them as False instead.
        ''' </summary>
        Public Shared Function LoadFromFile(ByVal fileName As String) As DateAndPlaceOfBirth
            Dim file As System.IO.FileStream = Nothing
            Dim sr As System.IO.StreamReader = Nothing
            Try
                file = New System.IO.FileStream(fileName, FileMode.Open, FileAccess.Read)
                sr = New StreamReader(file)
                Dim str As String = sr.ReadToEnd
                sr.Close()
                file.Close()
                Return Deserialize(str)
            Finally
                If (file IsNot Nothing) Then file.Dispose()
                If (sr IsNot Nothing) Then sr.Dispose()
            End Try
        End Function
    End Class

End Namespace
