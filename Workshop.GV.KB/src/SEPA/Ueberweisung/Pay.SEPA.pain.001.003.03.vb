' Maps parts of an ISO 20022 pain.001.001.03 SEPA credit transfer message onto classes that
' XmlSerializer turns into XML and back: postal address, institution and account identification,
' and payment type. The classes nest: BranchAndFinancialInstitutionIdentificationSEPA3 wraps a
' FinancialInstitutionIdentificationSEPA3, whose single Item holds either a BIC string or an
' OthrIdentification. Each class keeps its own Shared XmlSerializer, built on first use. Every
' Deserialize and LoadFromFile overload ends in the throwing Deserialize(String) or
' Deserialize(Stream), and SaveToFile is Serialize followed by a file write. Child objects are
' created lazily by their property getters, and the ShouldSerialize methods test the backing
' fields. Merely reading such a property therefore decides whether its element appears in the
' output.
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports System.Xml
Imports System.IO

Namespace SEPA.Ueberweisung

'******************************************************************************
   
#Region "Postal Address"
    '''<summary>
    ''' Information that locates and identifies a specific address, as defined by postal services.
    '''</summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")> _
    Public Class PostalAddressSEPA

        ''' <summary>
        ''' Country written as the Ctry element. ShouldSerializeCtry drops the element when this is
        ''' Nothing or empty, so "" and Nothing produce identical XML, and a round trip of "" comes
        ''' back as Nothing.
        ''' </summary>
        Private mctry As String

        ''' <summary>
        ''' Backing list for AdrLine. It stays Nothing until the AdrLine getter is first read, or
        ''' until a caller assigns a list through the setter.
        ''' </summary>
        Private madrLine As List(Of String)

        ''' <summary>
        ''' Plain pass-through property with no validation; length or character rules for the
        ''' country are not checked here and reach the XML unchanged.
        ''' </summary>
        Public Property Ctry() As String
            Get
                Return Me.mctry
            End Get
            Set(ByVal value As String)
                Me.mctry = value
            End Set
        End Property

        ''' <summary>
        ''' Because the XmlElement attribute sits on a list, each string becomes its own AdrLine
        ''' element directly under the address, with no wrapping element. For example, the lines
        ''' {"Main St 1", "12345 Town"} produce two AdrLine siblings in that order, and an empty
        ''' list produces none.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("AdrLine")> _
        Public Property AdrLine() As List(Of String)
            Get
                ' The getter never hands back Nothing: the first read installs an empty list, so
                ' callers can Add without a null check. Setting Nothing only clears the field, and
                ' the next read creates a fresh empty list.
                If (Me.madrLine Is Nothing) Then
                    Me.madrLine = New List(Of String)()
                End If
                Return Me.madrLine
            End Get
            Set(ByVal value As List(Of String))
                Me.madrLine = value
            End Set
        End Property

        ''' <summary>
        ''' One serializer for the whole class, held in a Shared field. Every instance and every
        ''' caller of the static Deserialize and LoadFromFile methods uses it.
        ''' </summary>
        Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

        Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
            Get
                ' Built on first use through XmlSerializerFactory and reused afterwards, so the
                ' serializer for this type is only constructed when XML is actually produced or
                ' read.
                If sSerializer Is Nothing Then
                    Dim fact As New XmlSerializerFactory
                    sSerializer = fact.CreateSerializer(GetType(PostalAddressSEPA))
                End If
                Return sSerializer
            End Get
        End Property

#Region "Serialize/Deserialize"

        ''' <summary>
        ''' XmlSerializer looks for a public method named ShouldSerialize plus the property name and
        ''' skips the element when it returns False. Here Ctry is omitted for Nothing or "". The
        ''' test goes through the property, which has no lazy creation, so it has no side effect.
        ''' </summary>
        Public Overridable Function ShouldSerializeCtry() As Boolean
            Return Not String.IsNullOrEmpty(Ctry)
        End Function

        ''' <summary>
        ''' Serializes current PostalAddressSEPA object into an XML document
        ''' </summary>
        ''' <returns>string XML value</returns>
        Public Overridable Function Serialize() As System.String

            ' The XML is produced into a MemoryStream as bytes and then decoded back into a
            ' String. The result is the document text, including whatever declaration the default
            ' XmlWriterSettings emit.
            Dim xml As String = Nothing
            Dim strW As StreamReader = Nothing
            Dim strM As MemoryStream = Nothing
            Try
                strM = New MemoryStream
                Dim settings As System.Xml.XmlWriterSettings = New XmlWriterSettings
                Dim writer As System.Xml.XmlWriter = XmlWriter.Create(strM, settings)
                ' The shared Serializer writes this object as the root element, so only
                ' Deserialize on the same class is guaranteed to accept the result.
                Serializer.Serialize(writer, Me)
                ' Writing leaves the stream position at its end, and a reader started there would
                ' return an empty string. The stream is rewound to the start so ReadToEnd sees
                ' everything that was written.
                strM.Seek(0, System.IO.SeekOrigin.Begin)
                strW = New StreamReader(strM)
                ' ReadToEnd decodes the whole buffer at once; the size of the result is bounded
                ' only by memory, since the full document lives in the MemoryStream and the string
                ' together.
                xml = strW.ReadToEnd()
                Return xml
            Finally
                ' Disposing the StreamReader also closes the MemoryStream it wraps, so the
                ' following Dispose of strM is then a no-op. The separate check still releases
                ' strM when the failure happened before the reader was created.
                If (Not strW Is Nothing) Then
                    strW.Dispose()
                End If
                If (Not strM Is Nothing) Then
                    strM.Dispose()
                End If

            End Try
        End Function

        ''' <summary>
        ''' Deserializes PostalAddressSEPA object from the input string
        ''' </summary>
        ''' <param name="input">XML values</param>
        ''' <param name="obj">Output PostalAddressSEPA object</param>
        ''' <param name="exception">Output Exception value</param>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As PostalAddressSEPA, ByRef exception As System.Exception) As Boolean
            ' Both outputs are cleared before the attempt. On failure obj is Nothing and exception
            ' holds the cause; on success exception stays Nothing.
            exception = Nothing
            obj = Nothing
            Try
                ' Every failure of the throwing string overload is caught here and turned into a
                ' False return. That covers Nothing input, empty text, malformed XML and a root
                ' element this class's serializer does not expect.
                obj = PostalAddressSEPA.Deserialize(input)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try

        End Function

        ''' <summary>
        ''' Same as the three-argument form but discards the exception. The caller only sees the
        ''' Boolean and whether obj was set.
        ''' </summary>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As PostalAddressSEPA) As Boolean
            Dim exception As Exception = Nothing
            Return PostalAddressSEPA.Deserialize(input, obj, exception)
        End Function

        ''' <summary>
        ''' The throwing overload every other string and file path funnels into. XmlSerializer
        ''' reports a wrong root element or bad content as an InvalidOperationException, and a
        ''' Nothing input already fails when the StringReader is constructed.
        ''' </summary>
        Public Shared Function Deserialize(ByVal input As String) As PostalAddressSEPA
            Dim strR As StringReader = Nothing
            Try
                strR = New StringReader(input)
                Return CType(Serializer.Deserialize(XmlReader.Create(strR)), PostalAddressSEPA)
            Finally
                ' The StringReader is released whether parsing succeeds or throws; the exception
                ' itself still propagates to the caller.
                If (Not strR Is Nothing) Then
                    strR.Dispose()
                End If

            End Try
        End Function

        ''' <summary>
        ''' Reads from the stream's current position and leaves the stream open, so the caller keeps
        ''' ownership and must close it. There is no try/catch variant for streams.
        ''' </summary>
        Public Shared Function Deserialize(ByVal s As Stream) As PostalAddressSEPA
            Return CType(Serializer.Deserialize(s), PostalAddressSEPA)
        End Function

#End Region

#Region "Save/Load From file"
        ''' <summary>
        ''' On saving error to file, the method would return exception
        ''' <param name="fileName">File name</param>
        ''' <param name="exception">References exception object</param>
        ''' </summary>
        Public Overridable Function SaveToFile(ByVal fileName As System.String, ByRef exception As Exception) As System.Boolean
            ' Cleared first, so a successful save always reports exception as Nothing.
            exception = Nothing
            Try
                ' This is a virtual call, so an override of the one-argument SaveToFile in a
                ' derived class is what runs here. Any I/O or serialization error is caught below
                ' and reported as False.
                SaveToFile(fileName)
                Return True
            Catch ex As Exception
                exception = ex
            End Try
            Return False
        End Function
        ''' <summary>
        ''' SaveToFile, throws on error
        ''' </summary>
        Public Overridable Sub SaveToFile(ByVal fileName As System.String)
            Dim streamW As StreamWriter = Nothing
            Try
                ' Serializing before the file is opened means a serialization failure leaves an
                ' existing file untouched. Once CreateText runs, an existing file of that name is
                ' truncated and overwritten.
                Dim xmlString As String = Serialize()
                Dim xmlfile As FileInfo = New FileInfo(fileName)
                streamW = xmlfile.CreateText()
                ' WriteLine appends a line break after the XML. LoadFromFile still accepts the
                ' file because whitespace after the root element is legal XML.
                streamW.WriteLine(xmlString)
                ' Close flushes the text to disk on the success path. The Finally Dispose then
                ' does nothing more, and releases the handle if WriteLine threw.
                streamW.Close()
            Finally
                If (Not streamW Is Nothing) Then
                    streamW.Dispose()
                End If

            End Try
        End Sub
        ''' <summary>
        ''' On loading error from file, the method would return exception
        ''' </summary>
        ''' <param name="fileName">File name</param>
        ''' <param name="exception">References exception object</param>
        Public Shared Function LoadFromFile(ByVal fileName As System.String, ByRef obj As PostalAddressSEPA, ByRef exception As Exception) As System.Boolean
            ' Both outputs are reset first, mirroring Deserialize: on failure obj is Nothing and
            ' exception carries the cause.
            exception = Nothing
            obj = Nothing
            Try
                ' Covers failures of both the file step and the parse step. A missing file, denied
                ' access and invalid XML all end up as a False return.
                obj = PostalAddressSEPA.LoadFromFile(fileName)
                Return True
            Catch ex As Exception
                exception = ex
            End Try
            Return False
        End Function
        ''' <summary>
        ''' Discards the exception; a False return is the only sign of failure.
        ''' </summary>
        Public Shared Function LoadFromFile(ByVal fileName As System.String, ByRef obj As PostalAddressSEPA) As System.Boolean
            Dim exception As Exception = Nothing
            Return PostalAddressSEPA.LoadFromFile(fileName, obj, exception)
        End Function
        Public Shared Function LoadFromFile(ByVal fileName As System.String) As PostalAddressSEPA
            Dim file As System.IO.FileStream = Nothing
            Dim sr As System.IO.StreamReader = Nothing
            Try
                ' FileMode.Open requires the file to exist, so a missing file throws
                ' FileNotFoundException instead of creating an empty file. FileAccess.Read lets a
                ' read-only file be loaded.
                file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                sr = New StreamReader(file)
                ' The whole file is read into one string and parsed by Deserialize(String), so
                ' file input goes through exactly the same checks as string input.
                Dim xmlString As String = sr.ReadToEnd()
                ' Both are closed before parsing, so the file handle is released even while a
                ' large document is still being deserialized.
                sr.Close()
                file.Close()
                Return PostalAddressSEPA.Deserialize(xmlString)
            Finally
                ' On the error path the reader or stream may still be open; Dispose after Close is
                ' harmless, so the success path pays nothing extra.
                If (Not file Is Nothing) Then
                    file.Dispose()
                End If
                If (Not sr Is Nothing) Then
                    sr.Dispose()
                End If

            End Try
        End Function

#End Region

    End Class
#End Region

'******************************************************************************

#Region "Generic Identification"

    'Unique and unambiguous identification for a person.
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")> _
    Public Class OthrIdentification

        ''' <summary>
        ''' Holds the single Id element. There is no ShouldSerialize method and no lazy creation, so
        ''' how an unset Id is written is left to XmlSerializer's default handling for the
        ''' OthrIdentificationCode type.
        ''' </summary>
        Private mid As OthrIdentificationCode

        Public Property Id() As OthrIdentificationCode
            Get
                ' Unlike the child properties of the other classes here, this getter returns the
                ' field as is and can return Nothing.
                Return Me.mid
            End Get
            Set(ByVal value As OthrIdentificationCode)
                Me.mid = value
            End Set
        End Property

        ''' <summary>
        ''' Shared serializer for OthrIdentification, separate from the one
        ''' FinancialInstitutionIdentificationSEPA3 builds for itself. Standalone XML from this
        ''' class therefore has OthrIdentification as its root, not Othr.
        ''' </summary>
        Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

        Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
            Get
                ' Created once on first use and then reused by every Serialize, Deserialize and
                ' LoadFromFile call on this class.
                If sSerializer Is Nothing Then
                    Dim fact As New XmlSerializerFactory
                    sSerializer = fact.CreateSerializer(GetType(OthrIdentification))
                End If
                Return sSerializer
            End Get
        End Property

#Region "Serialize/Deserialize"

        ''' <summary>
        ''' Serializes current OthrIdentification object into an XML document
        ''' </summary>
        ''' <returns>string XML value</returns>
        Public Overridable Function Serialize() As System.String

            ' Same buffer-then-decode path as PostalAddressSEPA.Serialize: write into memory,
            ' rewind, then read the text back.
            Dim xml As String = Nothing
            Dim strW As StreamReader = Nothing
            Dim strM As MemoryStream = Nothing
            Try
                strM = New MemoryStream
                Dim settings As System.Xml.XmlWriterSettings = New XmlWriterSettings
                Dim writer As System.Xml.XmlWriter = XmlWriter.Create(strM, settings)
                Serializer.Serialize(writer, Me)
                ' Rewinding is required; without it the reader starts at the end of the written
                ' bytes and the result is an empty string.
                strM.Seek(0, System.IO.SeekOrigin.Begin)
                strW = New StreamReader(strM)
                xml = strW.ReadToEnd()
                Return xml
            Finally
                ' The reader closes the MemoryStream it wraps, so the second Dispose is only
                ' effective when the reader was never created.
                If (Not strW Is Nothing) Then
                    strW.Dispose()
                End If
                If (Not strM Is Nothing) Then
                    strM.Dispose()
                End If

            End Try
        End Function

        ''' <summary>
        ''' Deserializes OthrIdentification object from the input string
        ''' </summary>
        ''' <param name="input">XML values</param>
        ''' <param name="obj">Output OthrIdentification object</param>
        ''' <param name="exception">Output Exception value</param>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As OthrIdentification, ByRef exception As System.Exception) As Boolean
            ' Outputs are reset first, so a failed parse leaves obj Nothing rather than a stale
            ' value from an earlier call.
            exception = Nothing
            obj = Nothing
            Try
                ' Any exception from the throwing overload becomes a False return with the cause
                ' stored in exception.
                obj = OthrIdentification.Deserialize(input)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try

        End Function

        ''' <summary>
        ''' Convenience form that discards the exception detail.
        ''' </summary>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As OthrIdentification) As Boolean
            Dim exception As Exception = Nothing
            Return OthrIdentification.Deserialize(input, obj, exception)
        End Function

        ''' <summary>
        ''' Throws on Nothing input, malformed XML or an unexpected root element; the try/catch
        ''' overloads above rely on that.
        ''' </summary>
        Public Shared Function Deserialize(ByVal input As String) As OthrIdentification
            Dim strR As StringReader = Nothing
            Try
                strR = New StringReader(input)
                Return CType(Serializer.Deserialize(XmlReader.Create(strR)), OthrIdentification)
            Finally
                If (Not strR Is Nothing) Then
                    strR.Dispose()
                End If
            End Try
        End Function

        ''' <summary>
        ''' The caller keeps ownership of the stream, which is read from its current position and
        ''' not closed here.
        ''' </summary>
        Public Shared Function Deserialize(ByVal s As Stream) As OthrIdentification
            Return CType(Serializer.Deserialize(s), OthrIdentification)
        End Function

#End Region

#Region "Save/Load From file"
        ''' <summary>
        ''' On saving error to file, the method would return exception
        ''' <param name="fileName">File name</param>
        ''' <param name="exception">References exception object</param>
        ''' </summary>
        Public Overridable Function SaveToFile(ByVal fileName As System.String, ByRef exception As Exception) As System.Boolean
            ' Reset first; True means the file was fully written.
            exception = Nothing
            Try
                ' A virtual call into the throwing overload, whose errors are caught below.
                SaveToFile(fileName)
                Return True
            Catch ex As Exception
                exception = ex
            End Try
            Return False
        End Function
        ''' <summary>
        ''' SaveToFile, throws on error
        ''' </summary>
        Public Overridable Sub SaveToFile(ByVal fileName As System.String)
            Dim streamW As StreamWriter = Nothing
            Try
                ' Serialization happens before the file is touched, so a failure here does not
                ' truncate an existing file.
                Dim xmlString As String = Serialize()
                Dim xmlfile As FileInfo = New FileInfo(fileName)
                streamW = xmlfile.CreateText()
                ' The trailing line break from WriteLine is whitespace after the root element and
                ' does not disturb LoadFromFile.
                streamW.WriteLine(xmlString)
                streamW.Close()
            Finally
                If (Not streamW Is Nothing) Then
                    streamW.Dispose()
                End If
            End Try
        End Sub
        ''' <summary>
        ''' On loading error from file, the method would return exception
        ''' </summary>
        ''' <param name="fileName">File name</param>
        ''' <param name="exception">References exception object</param>
        Public Shared Function LoadFromFile(ByVal fileName As System.String, ByRef obj As OthrIdentification, ByRef exception As Exception) As System.Boolean
            ' Reset first, so obj is Nothing and exception set whenever False is returned.
            exception = Nothing
            obj = Nothing
            Try
                ' Missing file, denied access and invalid content all surface here as a caught
                ' exception.
                obj = OthrIdentification.LoadFromFile(fileName)
                Return True
            Catch ex As Exception
                exception = ex
            End Try
            Return False
        End Function
        ''' <summary>
        ''' Same as above, with the exception discarded.
        ''' </summary>
        Public Shared Function LoadFromFile(ByVal fileName As System.String, ByRef obj As OthrIdentification) As System.Boolean
            Dim exception As Exception = Nothing
            Return OthrIdentification.LoadFromFile(fileName, obj, exception)
        End Function
        Public Shared Function LoadFromFile(ByVal fileName As System.String) As OthrIdentification
            Dim file As System.IO.FileStream = Nothing
            Dim sr As System.IO.StreamReader = Nothing
            Try
                ' FileMode.Open throws when the file does not exist; nothing is created by a load.
                file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                sr = New StreamReader(file)
                ' The full text is read first and handed to Deserialize(String), so file and
                ' string input share one parsing path.
                Dim xmlString As String = sr.ReadToEnd()
                sr.Close()
                file.Close()
                Return OthrIdentification.Deserialize(xmlString)
            Finally
                ' On success these Dispose calls follow the earlier Close calls and do nothing
                ' more; on failure they release the handle.
                If (Not file Is Nothing) Then
                    file.Dispose()
                End If
                If (Not sr Is Nothing) Then
                    sr.Dispose()
                End If
            End Try
        End Function

#End Region

    End Class

#End Region

'******************************************************************************

#Region "Identification of financial instiitution by BIC or BEI"
    '2.16	Abbreviated datatype for financial institution identification used for SCT

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"), _
         System.SerializableAttribute(), _
         System.Diagnostics.DebuggerStepThroughAttribute(), _
         System.ComponentModel.DesignerCategoryAttribute("code"), _
         System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")> _
    Public Class FinancialInstitutionIdentificationSEPA3

        ''' <summary>
        ''' Holds either a String, written as the BIC element, or an OthrIdentification, written as
        ''' the Othr element. The runtime type of the value picks which one.
        ''' </summary>
        Private mitem As Object

        ''' <summary>
        ''' The two XmlElement attributes form a choice. Item = "ABCDEFGHXXX" is written as a BIC
        ''' element with that text, and Item = New OthrIdentification is written as an Othr element
        ''' containing that object's content. Any other type makes Serialize throw an
        ''' InvalidOperationException, and Nothing writes neither element. On reading, the element
        ''' name decides the type, so callers must test TypeOf Item before casting.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("BIC", GetType(String)), _
         System.Xml.Serialization.XmlElementAttribute("Othr", GetType(OthrIdentification))> _
        Public Property Item() As Object
            Get
                ' No lazy creation: an unset Item is Nothing and produces an institution
                ' identification with no child element.
                Return Me.mitem
            End Get
            Set(ByVal value As Object)
                Me.mitem = value
            End Set
        End Property

        ''' <summary>
        ''' Shared serializer for this class; it also knows the OthrIdentification type through the
        ''' Othr choice.
        ''' </summary>
        Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

        Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
            Get
                ' Created on first use and reused for every later call on this class.
                If sSerializer Is Nothing Then
                    Dim fact As New XmlSerializerFactory
                    sSerializer = fact.CreateSerializer(GetType(FinancialInstitutionIdentificationSEPA3))
                End If
                Return sSerializer
            End Get
        End Property

#Region "Serialize/Deserialize"

        ''' <summary>
        ''' Serializes current FinancialInstitutionIdentificationSEPA3 object into an XML document
        ''' </summary>
        ''' <returns>string XML value</returns>
        Public Overridable Function Serialize() As System.String

            ' Same in-memory write, rewind and read-back sequence as the other Serialize methods
            ' in this namespace.
            Dim xml As String = Nothing
            Dim strW As StreamReader = Nothing
            Dim strM As MemoryStream = Nothing
            Try
                strM = New MemoryStream
                Dim settings As System.Xml.XmlWriterSettings = New XmlWriterSettings
                Dim writer As System.Xml.XmlWriter = XmlWriter.Create(strM, settings)
                ' This is where an Item of a type other than String or OthrIdentification fails;
                ' the exception passes through, and the Finally only disposes the buffers.
                Serializer.Serialize(writer, Me)
                ' Rewinding to the start is what lets ReadToEnd return the written XML rather than
                ' an empty string.
                strM.Seek(0, System.IO.SeekOrigin.Begin)
                strW = New StreamReader(strM)
                xml = strW.ReadToEnd()
                Return xml
            Finally
                ' Disposing the reader also closes the buffer; the strM check matters only when
                ' the reader was never created.
                If (Not strW Is Nothing) Then
                    strW.Dispose()
                End If
                If (Not strM Is Nothing) Then
                    strM.Dispose()
                End If

            End Try
        End Function

        ''' <summary>
        ''' Deserializes FinancialInstitutionIdentificationSEPA3 object from the input string
        ''' </summary>
        ''' <param name="input">XML values</param>
        ''' <param name="obj">Output FinancialInstitutionIdentificationSEPA3 object</param>
        ''' <param name="exception">Output Exception value</param>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As FinancialInstitutionIdentificationSEPA3, ByRef exception As System.Exception) As Boolean
            ' Outputs reset before the attempt, so failure leaves obj Nothing and success leaves
            ' exception Nothing.
            exception = Nothing
            obj = Nothing
            Try
                ' Exceptions from the throwing overload, such as an unknown element in place of
                ' BIC or Othr, become a False return here.
                obj = FinancialInstitutionIdentificationSEPA3.Deserialize(input)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try

        End Function

        ''' <summary>
        ''' Discards the exception; only the Boolean tells the caller the outcome.
        ''' </summary>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As FinancialInstitutionIdentificationSEPA3) As Boolean
            Dim exception As Exception = Nothing
            Return FinancialInstitutionIdentificationSEPA3.Deserialize(input, obj, exception)
        End Function

        ''' <summary>
        ''' The root element must match what this class's serializer expects. A document whose root
        ''' is OthrIdentification, for instance, is rejected with an InvalidOperationException.
        ''' </summary>
        Public Shared Function Deserialize(ByVal input As String) As FinancialInstitutionIdentificationSEPA3
            Dim strR As StringReader = Nothing
            Try
                strR = New StringReader(input)
                Return CType(Serializer.Deserialize(XmlReader.Create(strR)), FinancialInstitutionIdentificationSEPA3)
            Finally
                If (Not strR Is Nothing) Then
                    strR.Dispose()
                End If
            End Try
        End Function

        ''' <summary>
        ''' Reads from the stream's current position and leaves the stream open for the caller to
        ''' dispose.
        ''' </summary>
        Public Shared Function Deserialize(ByVal s As Stream) As FinancialInstitutionIdentificationSEPA3
            Return CType(Serializer.Deserialize(s), FinancialInstitutionIdentificationSEPA3)
        End Function

#End Region

#Region "Save/Load From file"
        ''' <summary>
        ''' On saving error to file, the method would return exception
        ''' <param name="fileName">File name</param>
        ''' <param name="exception">References exception object</param>
        ''' </summary>
        Public Overridable Function SaveToFile(ByVal fileName As System.String, ByRef exception As Exception) As System.Boolean
            ' Reset first; False is returned only when an exception was caught.
            exception = Nothing
            Try
                ' A virtual call, so an overriding SaveToFile in a derived class runs here.
                SaveToFile(fileName)
                Return True
            Catch ex As Exception
                exception = ex
            End Try
            Return False
        End Function
        ''' <summary>
        ''' SaveToFile, throws on error
        ''' </summary>
        Public Overridable Sub SaveToFile(ByVal fileName As System.String)
            Dim streamW As StreamWriter = Nothing
            Try
                ' Serialize runs before the file is opened, so an invalid Item type fails without
                ' truncating an existing file.
                Dim xmlString As String = Serialize()
                Dim xmlfile As FileInfo = New FileInfo(fileName)
                streamW = xmlfile.CreateText()
                ' The text is written with a trailing line break, which the loader tolerates as
                ' whitespace after the root element.
                streamW.WriteLine(xmlString)
                streamW.Close()
            Finally
                If (Not streamW Is Nothing) Then
                    streamW.Dispose()
                End If
            End Try
        End Sub
        ''' <summary>
        ''' On loading error from file, the method would return exception
        ''' </summary>
        ''' <param name="fileName">File name</param>
        ''' <param name="exception">References exception object</param>
        Public Shared Function LoadFromFile(ByVal fileName As System.String, ByRef obj As FinancialInstitutionIdentificationSEPA3, ByRef exception As Exception) As System.Boolean
            ' Both outputs are cleared first, as in the Deserialize wrapper.
            exception = Nothing
            obj = Nothing
            Try
                ' File errors and parse errors are both caught below and reported as False.
                obj = FinancialInstitutionIdentificationSEPA3.LoadFromFile(fileName)
                Return True
            Catch ex As Exception
                exception = ex
            End Try
            Return False
        End Function
        Public Shared Function LoadFromFile(ByVal fileName As System.String, ByRef obj As FinancialInstitutionIdentificationSEPA3) As System.Boolean
            Dim exception As Exception = Nothing
            ' Same as above without exception detail.
            Return FinancialInstitutionIdentificationSEPA3.LoadFromFile(fileName, obj, exception)
        End Function
        Public Shared Function LoadFromFile(ByVal fileName As System.String) As FinancialInstitutionIdentificationSEPA3
            Dim file As System.IO.FileStream = Nothing
            Dim sr As System.IO.StreamReader = Nothing
            Try
                ' Opening read-only with FileMode.Open means loading never creates or changes a
                ' file.
                file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                sr = New StreamReader(file)
                ' The full file text is parsed through Deserialize(String), the same path as
                ' string input.
                Dim xmlString As String = sr.ReadToEnd()
                sr.Close()
                file.Close()
                Return FinancialInstitutionIdentificationSEPA3.Deserialize(xmlString)
            Finally
                ' Releases the handle on the error path; after a successful Close these calls do
                ' nothing more.
                If (Not file Is Nothing) Then
                    file.Dispose()
                End If
                If (Not sr Is Nothing) Then
                    sr.Dispose()
                End If
            End Try
        End Function

#End Region

    End Class
#End Region


'******************************************************************************

    '2.17	Financial institution identification SEPA
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"), _
         System.SerializableAttribute(), _
         System.Diagnostics.DebuggerStepThroughAttribute(), _
         System.ComponentModel.DesignerCategoryAttribute("code"), _
         System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")> _
    Public Class BranchAndFinancialInstitutionIdentificationSEPA3

        ''' <summary>
        ''' The single child institution identification. ShouldSerializeFinInstnId tests this field,
        ''' not the property, so the element is written exactly when this field is non-Nothing.
        ''' </summary>
        Private mfinInstnId As FinancialInstitutionIdentificationSEPA3

        Public Property FinInstnId() As FinancialInstitutionIdentificationSEPA3
            Get
                ' The first read creates an empty FinancialInstitutionIdentificationSEPA3. As a
                ' side effect, merely reading FinInstnId, even only to inspect it, makes the
                ' element appear in later output. Example: a new object serializes without
                ' FinInstnId, but after reading x.FinInstnId it serializes with an empty
                ' FinInstnId element whose Item is Nothing.
                If (mfinInstnId Is Nothing) Then
                    mfinInstnId = New FinancialInstitutionIdentificationSEPA3
                End If
                Return Me.mfinInstnId
            End Get
            Set(ByVal value As FinancialInstitutionIdentificationSEPA3)
                ' Assigning Nothing removes the element from the output again, until the next read
                ' recreates it.
                Me.mfinInstnId = value
            End Set
        End Property

        ''' <summary>
        ''' Shared serializer for this class; it also covers the nested institution identification
        ''' and its Othr choice.
        ''' </summary>
        Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

        Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
            Get
                ' Created lazily on first use and kept for every later call.
                If sSerializer Is Nothing Then
                    Dim fact As New XmlSerializerFactory
                    sSerializer = fact.CreateSerializer(GetType(BranchAndFinancialInstitutionIdentificationSEPA3))
                End If
                Return sSerializer
            End Get
        End Property

#Region "Serialize/Deserialize"

        ''' <summary>
        ''' Tests the field directly so that XmlSerializer's own check does not trigger the lazy
        ''' getter. Using the property here would always create the child and always emit the
        ''' element.
        ''' </summary>
        Public Overridable Function ShouldSerializeFinInstnId() As Boolean
            Return Not Object.Equals(mfinInstnId, Nothing)
        End Function

        ''' <summary>
        ''' Serializes current BranchAndFinancialInstitutionIdentificationSEPA3 object into an XML document
        ''' </summary>
        ''' <returns>string XML value</returns>
        Public Overridable Function Serialize() As System.String

            ' The same in-memory serialize, rewind and decode sequence as the other classes here.
            Dim xml As String = Nothing
            Dim strW As StreamReader = Nothing
            Dim strM As MemoryStream = Nothing
            Try
                strM = New MemoryStream
                Dim settings As System.Xml.XmlWriterSettings = New XmlWriterSettings
                Dim writer As System.Xml.XmlWriter = XmlWriter.Create(strM, settings)
                ' The nested FinInstnId is serialized inside this call; a failure there, such as
                ' an unsupported Item type, propagates out of Serialize.
                Serializer.Serialize(writer, Me)
                ' Without rewinding, the reader starts at the end of the written data and returns
                ' an empty string.
                strM.Seek(0, System.IO.SeekOrigin.Begin)
                strW = New StreamReader(strM)
                xml = strW.ReadToEnd()
                Return xml
            Finally
                ' The reader closes the wrapped buffer itself; the strM check covers a failure
                ' before the reader was created.
                If (Not strW Is Nothing) Then
                    strW.Dispose()
                End If
                If (Not strM Is Nothing) Then
                    strM.Dispose()
                End If

            End Try
        End Function

        ''' <summary>
        ''' Deserializes BranchAndFinancialInstitutionIdentificationSEPA3 object from the input string
        ''' </summary>
        ''' <param name="input">XML values</param>
        ''' <param name="obj">Output BranchAndFinancialInstitutionIdentificationSEPA3 object</param>
        ''' <param name="exception">Output Exception value</param>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As BranchAndFinancialInstitutionIdentificationSEPA3, ByRef exception As System.Exception) As Boolean
            ' Outputs reset first; on failure obj is Nothing, even if the caller passed in an
            ' existing object.
            exception = Nothing
            obj = Nothing
            Try
                ' Any exception from the throwing overload becomes a False return with the cause
                ' in exception.
                obj = BranchAndFinancialInstitutionIdentificationSEPA3.Deserialize(input)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try

        End Function

        ''' <summary>
        ''' Discards the exception detail.
        ''' </summary>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As BranchAndFinancialInstitutionIdentificationSEPA3) As Boolean
            Dim exception As Exception = Nothing
            Return BranchAndFinancialInstitutionIdentificationSEPA3.Deserialize(input, obj, exception)
        End Function

        Public Shared Function Deserialize(ByVal input As String) As BranchAndFinancialInstitutionIdentificationSEPA3
            Dim strR As StringReader = Nothing
            Try
                strR = New StringReader(input)
                ' The root must be this class's element, otherwise XmlSerializer throws an
                ' InvalidOperationException. A document without FinInstnId yields an object whose
                ' field stays Nothing until FinInstnId is read.
                Return CType(Serializer.Deserialize(XmlReader.Create(strR)), BranchAndFinancialInstitutionIdentificationSEPA3)
            Finally
                If (Not strR Is Nothing) Then
                    strR.Dispose()
                End If

            End Try
        End Function

        ''' <summary>
        ''' The stream is read from its current position and not closed here.
        ''' </summary>
        Public Shared Function Deserialize(ByVal s As Stream) As BranchAndFinancialInstitutionIdentificationSEPA3
            Return CType(Serializer.Deserialize(s), BranchAndFinancialInstitutionIdentificationSEPA3)
        End Function

#End Region

#Region "Save/Load From file"
        ''' <summary>
        ''' On saving error to file, the method would return exception
        ''' <param name="fileName">File name</param>
        ''' <param name="exception">References exception object</param>
        ''' </summary>
        Public Overridable Function SaveToFile(ByVal fileName As System.String, ByRef exception As Exception) As System.Boolean
            ' Cleared first, so exception is Nothing whenever True is returned.
            exception = Nothing
            Try
                ' A virtual call into the throwing save; its errors are caught below.
                SaveToFile(fileName)
                Return True
            Catch ex As Exception
                exception = ex
            End Try
            Return False
        End Function
        ''' <summary>
        ''' SaveToFile, throws on error
        ''' </summary>
        Public Overridable Sub SaveToFile(ByVal fileName As System.String)
            Dim streamW As StreamWriter = Nothing
            Try
                ' Serializing first keeps an existing file intact if serialization fails.
                Dim xmlString As String = Serialize()
                Dim xmlfile As FileInfo = New FileInfo(fileName)
                streamW = xmlfile.CreateText()
                ' The trailing line break is ignored as whitespace when the file is read back.
                streamW.WriteLine(xmlString)
                streamW.Close()
            Finally
                If (Not streamW Is Nothing) Then
                    streamW.Dispose()
                End If

            End Try
        End Sub
        ''' <summary>
        ''' On loading error from file, the method would return exception
        ''' </summary>
        ''' <param name="fileName">File name</param>
        ''' <param name="exception">References exception object</param>
        Public Shared Function LoadFromFile(ByVal fileName As System.String, ByRef obj As BranchAndFinancialInstitutionIdentificationSEPA3, ByRef exception As Exception) As System.Boolean
            ' Outputs reset before loading, as in the Deserialize wrapper.
            exception = Nothing
            obj = Nothing
            Try
                ' Missing files, access errors and invalid XML are all caught and reported as
                ' False.
                obj = BranchAndFinancialInstitutionIdentificationSEPA3.LoadFromFile(fileName)
                Return True
            Catch ex As Exception
                exception = ex
            End Try
            Return False
        End Function
        Public Shared Function LoadFromFile(ByVal fileName As System.String, ByRef obj As BranchAndFinancialInstitutionIdentificationSEPA3) As System.Boolean
            Dim exception As Exception = Nothing
            ' Convenience form without exception detail.
            Return BranchAndFinancialInstitutionIdentificationSEPA3.LoadFromFile(fileName, obj, exception)
        End Function
        Public Shared Function LoadFromFile(ByVal fileName As System.String) As BranchAndFinancialInstitutionIdentificationSEPA3
            Dim file As System.IO.FileStream = Nothing
            Dim sr As System.IO.StreamReader = Nothing
            Try
                ' FileMode.Open throws if the file is absent instead of creating one.
                file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                sr = New StreamReader(file)
                ' The whole file is read into memory and parsed through the string overload.
                Dim xmlString As String = sr.ReadToEnd()
                sr.Close()
                file.Close()
                Return BranchAndFinancialInstitutionIdentificationSEPA3.Deserialize(xmlString)
            Finally
                ' Releases the file on the error path; on success it follows Close and does
                ' nothing more.
                If (Not file Is Nothing) Then
                    file.Dispose()
                End If
                If (Not sr Is Nothing) Then
                    sr.Dispose()
                End If

            End Try
        End Function

#End Region

    End Class

    '2.19	Cash account SEPA
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"), _
        System.SerializableAttribute(), _
        System.Diagnostics.DebuggerStepThroughAttribute(), _
        System.ComponentModel.DesignerCategoryAttribute("code"), _
        System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")> _
    Public Class CashAccountSEPA1

        ''' <summary>
        ''' The account identification. It is lazily created by the Id getter and written only when
        ''' this field is non-Nothing, as checked by ShouldSerializeId.
        ''' </summary>
        Private mid As AccountIdentificationSEPA

        ''' <summary>
        ''' Currency, written as Ccy only when not Nothing or empty. The value is not checked
        ''' against any currency list here.
        ''' </summary>
        Private mccy As String

        Public Property Id() As AccountIdentificationSEPA
            Get
                ' The first read creates an empty AccountIdentificationSEPA, and from then on
                ' ShouldSerializeId returns True. Reading Id just to look at it therefore adds an
                ' Id element to the output.
                If (mid Is Nothing) Then
                    mid = New AccountIdentificationSEPA
                End If
                Return Me.mid
            End Get
            Set(ByVal value As AccountIdentificationSEPA)
                Me.mid = value
            End Set
        End Property

        ''' <summary>
        ''' Plain pass-through property with no lazy creation, so reading Ccy has no effect on what
        ''' is serialized.
        ''' </summary>
        Public Property Ccy() As String
            Get
                Return Me.mccy
            End Get
            Set(ByVal value As String)
                Me.mccy = value
            End Set
        End Property

        ''' <summary>
        ''' Shared serializer for CashAccountSEPA1, also covering the nested account identification
        ''' type.
        ''' </summary>
        Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

        Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
            Get
                ' Created on first use and reused for every later call.
                If sSerializer Is Nothing Then
                    Dim fact As New XmlSerializerFactory
                    sSerializer = fact.CreateSerializer(GetType(CashAccountSEPA1))
                End If
                Return sSerializer
            End Get
        End Property

#Region "Serialize/Deserialize"

        ''' <summary>
        ''' Tests the field rather than the Id property, so XmlSerializer's check does not itself
        ''' create an empty Id.
        ''' </summary>
        Public Overridable Function ShouldSerializeId() As Boolean
            Return Not Object.Equals(mid, Nothing)
        End Function

        ''' <summary>
        ''' Goes through the Ccy property, which has no lazy creation, so "" and Nothing both omit
        ''' the element and read back as Nothing.
        ''' </summary>
        Public Overridable Function ShouldSerializeCcy() As Boolean
            Return Not String.IsNullOrEmpty(Ccy)
        End Function

        ''' <summary>
        ''' Serializes current CashAccountSEPA1 object into an XML document
        ''' </summary>
        ''' <returns>string XML value</returns>
        Public Overridable Function Serialize() As System.String

            ' The same write-to-memory, rewind and decode sequence as the other Serialize methods.
            Dim xml As String = Nothing
            Dim strW As StreamReader = Nothing
            Dim strM As MemoryStream = Nothing
            Try
                strM = New MemoryStream
                Dim settings As System.Xml.XmlWriterSettings = New XmlWriterSettings
                Dim writer As System.Xml.XmlWriter = XmlWriter.Create(strM, settings)
                Serializer.Serialize(writer, Me)
                ' Rewinding is needed because the writer leaves the position at the end of the
                ' data.
                strM.Seek(0, System.IO.SeekOrigin.Begin)
                strW = New StreamReader(strM)
                xml = strW.ReadToEnd()
                Return xml
            Finally
                ' Disposing the reader also closes the buffer; strM is disposed separately only
                ' for failures before the reader existed.
                If (Not strW Is Nothing) Then
                    strW.Dispose()
                End If
                If (Not strM Is Nothing) Then
                    strM.Dispose()
                End If

            End Try
        End Function

        ''' <summary>
        ''' Deserializes CashAccountSEPA1 object from the input string
        ''' </summary>
        ''' <param name="input">XML values</param>
        ''' <param name="obj">Output CashAccountSEPA1 object</param>
        ''' <param name="exception">Output Exception value</param>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As CashAccountSEPA1, ByRef exception As System.Exception) As Boolean
            ' Outputs reset first, so a failed parse never leaves a stale object in obj.
            exception = Nothing
            obj = Nothing
            Try
                ' Exceptions from the throwing overload are turned into a False return here.
                obj = CashAccountSEPA1.Deserialize(input)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try

        End Function

        ''' <summary>
        ''' Discards the exception; only the Boolean reports the outcome.
        ''' </summary>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As CashAccountSEPA1) As Boolean
            Dim exception As Exception = Nothing
            Return CashAccountSEPA1.Deserialize(input, obj, exception)
        End Function

        ''' <summary>
        ''' A wrong root element or malformed XML makes XmlSerializer throw; the try/catch overloads
        ''' rely on that.
        ''' </summary>
        Public Shared Function Deserialize(ByVal input As String) As CashAccountSEPA1
            Dim strR As StringReader = Nothing
            Try
                strR = New StringReader(input)
                Return CType(Serializer.Deserialize(XmlReader.Create(strR)), CashAccountSEPA1)
            Finally
                If (Not strR Is Nothing) Then
                    strR.Dispose()
                End If
            End Try
        End Function

        ''' <summary>
        ''' The caller owns the stream; it is read from its current position and left open.
        ''' </summary>
        Public Shared Function Deserialize(ByVal s As Stream) As CashAccountSEPA1
            Return CType(Serializer.Deserialize(s), CashAccountSEPA1)
        End Function

#End Region

#Region "Save/Load From file"
        ''' <summary>
        ''' On saving error to file, the method would return exception
        ''' <param name="fileName">File name</param>
        ''' <param name="exception">References exception object</param>
        ''' </summary>
        Public Overridable Function SaveToFile(ByVal fileName As System.String, ByRef exception As Exception) As System.Boolean
            ' Reset first; True means the file was written completely.
            exception = Nothing
            Try
                ' A virtual call into the throwing overload.
                SaveToFile(fileName)
                Return True
            Catch ex As Exception
                exception = ex
            End Try
            Return False
        End Function
        ''' <summary>
        ''' SaveToFile, throws on error
        ''' </summary>
        Public Overridable Sub SaveToFile(ByVal fileName As System.String)
            Dim streamW As StreamWriter = Nothing
            Try
                ' Serialize runs before CreateText, so a serialization failure does not truncate
                ' the target file.
                Dim xmlString As String = Serialize()
                Dim xmlfile As FileInfo = New FileInfo(fileName)
                streamW = xmlfile.CreateText()
                ' The line break appended after the XML is harmless whitespace to LoadFromFile.
                streamW.WriteLine(xmlString)
                streamW.Close()
            Finally
                If (Not streamW Is Nothing) Then
                    streamW.Dispose()
                End If
            End Try
        End Sub
        ''' <summary>
        ''' On loading error from file, the method would return exception
        ''' </summary>
        ''' <param name="fileName">File name</param>
        ''' <param name="exception">References exception object</param>
        Public Shared Function LoadFromFile(ByVal fileName As System.String, ByRef obj As CashAccountSEPA1, ByRef exception As Exception) As System.Boolean
            ' Both outputs are cleared before the attempt.
            exception = Nothing
            obj = Nothing
            Try
                ' Any file or parse error is caught below and reported as False.
                obj = CashAccountSEPA1.LoadFromFile(fileName)
                Return True
            Catch ex As Exception
                exception = ex
            End Try
            Return False
        End Function
        Public Shared Function LoadFromFile(ByVal fileName As System.String, ByRef obj As CashAccountSEPA1) As System.Boolean
            Dim exception As Exception = Nothing
            ' Convenience form that drops the exception.
            Return CashAccountSEPA1.LoadFromFile(fileName, obj, exception)
        End Function
        Public Shared Function LoadFromFile(ByVal fileName As System.String) As CashAccountSEPA1
            Dim file As System.IO.FileStream = Nothing
            Dim sr As System.IO.StreamReader = Nothing
            Try
                ' Read-only open that fails on a missing file instead of creating one.
                file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                sr = New StreamReader(file)
                ' The whole content goes through Deserialize(String), the same path as string
                ' input.
                Dim xmlString As String = sr.ReadToEnd()
                sr.Close()
                file.Close()
                Return CashAccountSEPA1.Deserialize(xmlString)
            Finally
                ' Releases the handle on failure; after Close on the success path these calls do
                ' nothing more.
                If (Not file Is Nothing) Then
                    file.Dispose()
                End If
                If (Not sr Is Nothing) Then
                    sr.Dispose()
                End If
            End Try
        End Function

#End Region

    End Class

    '2.26	Payment type information – SCT0
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"), _
            System.SerializableAttribute(), _
            System.Diagnostics.DebuggerStepThroughAttribute(), _
            System.ComponentModel.DesignerCategoryAttribute("code"), _
            System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")> _
    Public Class PaymentTypeInformationSCT1

        ''' <summary>
        ''' Instruction priority. It has neither lazy creation nor a ShouldSerialize method, so
        ''' whether an unset value is written depends on XmlSerializer's default handling of
        ''' Priority2Code.
        ''' </summary>
        Private minstrPrty As Priority2Code

        ''' <summary>
        ''' Service level. Like LclInstrm and CtgyPurp, it is created lazily by its getter and
        ''' written only when the field is non-Nothing.
        ''' </summary>
        Private msvcLvl As ServiceLevel

        Private mlclInstrm As LocalInstrumentSEPA

        Private mctgyPurp As CategoryPurposeSEPA

        ''' <summary>
        ''' Plain pass-through; reading it never changes what Serialize produces.
        ''' </summary>
        Public Property InstrPrty() As Priority2Code
            Get
                Return Me.minstrPrty
            End Get
            Set(ByVal value As Priority2Code)
                Me.minstrPrty = value
            End Set
        End Property

        Public Property SvcLvl() As ServiceLevel
            Get
                ' The first read creates an empty ServiceLevel and makes ShouldSerializeSvcLvl
                ' return True. Reading SvcLvl only to check it therefore adds an SvcLvl element.
                If (Me.msvcLvl Is Nothing) Then
                    Me.msvcLvl = New ServiceLevel
                End If
                Return Me.msvcLvl
            End Get
            Set(ByVal value As ServiceLevel)
                Me.msvcLvl = value
            End Set
        End Property

        Public Property LclInstrm() As LocalInstrumentSEPA
            Get
                ' Same lazy pattern. Touching LclInstrm once, for example to test a property of
                ' it, is enough to emit a LclInstrm element, even an empty one.
                If (Me.mlclInstrm Is Nothing) Then
                    Me.mlclInstrm = New LocalInstrumentSEPA
                End If
                Return Me.mlclInstrm
            End Get
            Set(ByVal value As LocalInstrumentSEPA)
                Me.mlclInstrm = value
            End Set
        End Property

        Public Property CtgyPurp() As CategoryPurposeSEPA
            Get
                ' Same lazy pattern for the category purpose; assigning Nothing through the setter
                ' removes the element again.
                If (Me.mctgyPurp Is Nothing) Then
                    Me.mctgyPurp = New CategoryPurposeSEPA
                End If
                Return Me.mctgyPurp
            End Get
            Set(ByVal value As CategoryPurposeSEPA)
                Me.mctgyPurp = value
            End Set
        End Property

        ''' <summary>
        ''' Shared serializer for this class, also covering the three nested child types.
        ''' </summary>
        Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

        Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
            Get
                ' Created on first use and reused for every later call on this class.
                If sSerializer Is Nothing Then
                    Dim fact As New XmlSerializerFactory
                    sSerializer = fact.CreateSerializer(GetType(PaymentTypeInformationSCT1))
                End If
                Return sSerializer
            End Get
        End Property

#Region "Serialize/Deserialize"

        ''' <summary>
        ''' All three ShouldSerialize methods test fields rather than properties. Calling the
        ''' getters would create the children and force every element into the output. Example: a
        ''' new object with only SvcLvl read writes SvcLvl but neither LclInstrm nor CtgyPurp.
        ''' </summary>
        Public Overridable Function ShouldSerializeSvcLvl() As Boolean
            Return Not Object.Equals(msvcLvl, Nothing)
        End Function

        Public Overridable Function ShouldSerializeLclInstrm() As Boolean
            Return Not Object.Equals(mlclInstrm, Nothing)
        End Function

        Public Overridable Function ShouldSerializeCtgyPurp() As Boolean
            Return Not Object.Equals(mctgyPurp, Nothing)
        End Function

        ''' <summary>
        ''' Serializes current PaymentTypeInformationSCT1 object into an XML document
        ''' </summary>
        ''' <returns>string XML value</returns>
        Public Overridable Function Serialize() As System.String

            ' The same write-to-memory, rewind and decode sequence as the other Serialize methods.
            Dim xml As String = Nothing
            Dim strW As StreamReader = Nothing
            Dim strM As MemoryStream = Nothing
            Try
                strM = New MemoryStream
                Dim settings As System.Xml.XmlWriterSettings = New XmlWriterSettings
                Dim writer As System.Xml.XmlWriter = XmlWriter.Create(strM, settings)
                Serializer.Serialize(writer, Me)
                ' Rewinding is needed; otherwise ReadToEnd starts past the written data and
                ' returns "".
                strM.Seek(0, System.IO.SeekOrigin.Begin)
                strW = New StreamReader(strM)
                xml = strW.ReadToEnd()
                Return xml
            Finally
                ' The reader's Dispose closes the buffer too; the strM check handles failures
                ' before the reader was created.
                If (Not strW Is Nothing) Then
                    strW.Dispose()
                End If
                If (Not strM Is Nothing) Then
                    strM.Dispose()
                End If

            End Try
        End Function

        ''' <summary>
        ''' Deserializes PaymentTypeInformationSCT1 object from the input string
        ''' </summary>
        ''' <param name="input">XML values</param>
        ''' <param name="obj">Output PaymentTypeInformationSCT1 object</param>
        ''' <param name="exception">Output Exception value</param>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As PaymentTypeInformationSCT1, ByRef exception As System.Exception) As Boolean
            ' Outputs reset first: failure leaves obj Nothing and the cause in exception.
            exception = Nothing
            obj = Nothing
            Try
                ' Exceptions from the throwing overload are converted into a False return.
                obj = PaymentTypeInformationSCT1.Deserialize(input)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try

        End Function

        ''' <summary>
        ''' Discards the exception detail.
        ''' </summary>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As PaymentTypeInformationSCT1) As Boolean
            Dim exception As Exception = Nothing
            Return PaymentTypeInformationSCT1.Deserialize(input, obj, exception)
        End Function

        ''' <summary>
        ''' A wrong root element, malformed XML or Nothing input makes this throw; the wrappers
        ''' above depend on that.
        ''' </summary>
        Public Shared Function Deserialize(ByVal input As String) As PaymentTypeInformationSCT1
            Dim strR As StringReader = Nothing
            Try
                strR = New StringReader(input)
                Return CType(Serializer.Deserialize(XmlReader.Create(strR)), PaymentTypeInformationSCT1)
            Finally
                If (Not strR Is Nothing) Then
                    strR.Dispose()
                End If

            End Try
        End Function

        ''' <summary>
        ''' The stream is read from its current position and not closed, so the caller disposes it.
        ''' </summary>
        Public Shared Function Deserialize(ByVal s As Stream) As PaymentTypeInformationSCT1
            Return CType(Serializer.Deserialize(s), PaymentTypeInformationSCT1)
        End Function

#End Region

#Region "Save/Load From file"
        ''' <summary>
        ''' On saving error to file, the method would return exception
        ''' <param name="fileName">File name</param>
        ''' <param name="exception">References exception object</param>
        ''' </summary>
        Public Overridable Function SaveToFile(ByVal fileName As System.String, ByRef exception As Exception) As System.Boolean
            ' Reset first, so exception is Nothing whenever True is returned.
            exception = Nothing
            Try
                ' A virtual call into the throwing save; failures are caught below.
                SaveToFile(fileName)
                Return True
            Catch ex As Exception
                exception = ex
            End Try
            Return False
        End Function
        ''' <summary>
        ''' SaveToFile, throws on error
        ''' </summary>
        Public Overridable Sub SaveToFile(ByVal fileName As System.String)
            Dim streamW As StreamWriter = Nothing
            Try
                ' Serializing before the file is opened keeps an existing file intact if
                ' serialization fails.
                Dim xmlString As String = Serialize()
                Dim xmlfile As FileInfo = New FileInfo(fileName)
                streamW = xmlfile.CreateText()
                ' The trailing line break after the XML is accepted by LoadFromFile as whitespace
                ' after the root element.
                streamW.WriteLine(xmlString)
                streamW.Close()
            Finally
                If (Not streamW Is Nothing) Then
                    streamW.Dispose()
                End If

            End Try
        End Sub
        ''' <summary>
        ''' On loading error from file, the method would return exception
        ''' </summary>
        ''' <param name="fileName">File name</param>
        ''' <param name="exception">References exception object</param>
        Public Shared Function LoadFromFile(ByVal fileName As System.String, ByRef obj As PaymentTypeInformationSCT1, ByRef exception As Exception) As System.Boolean
            ' Both outputs are cleared before the load is attempted.
            exception = Nothing
            obj = Nothing
            Try
                ' File errors and parse errors both end up as a False return with the cause stored
                ' in exception.
                obj = PaymentTypeInformationSCT1.LoadFromFile(fileName)
                Return True
            Catch ex As Exception
                exception = ex
            End Try
            Return False
        End Function
        Public Shared Function LoadFromFile(ByVal fileName As System.String, ByRef obj As PaymentTypeInformationSCT1) As System.Boolean
            Dim exception As Exception = Nothing
            ' Convenience form without the exception.
            Return PaymentTypeInformationSCT1.LoadFromFile(fileName, obj, exception)
        End Function
        Public Shared Function LoadFromFile(ByVal fileName As System.String) As PaymentTypeInformationSCT1
            Dim file As System.IO.FileStream = Nothing
            Dim sr As System.IO.StreamReader = Nothing
            Try
                ' FileMode.Open with read access: a missing file throws and nothing is created.
                file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                sr = New StreamReader(file)
                ' The full text is parsed through Deserialize(String), sharing its checks with
                ' string input.
                Dim xmlString As String = sr.ReadToEnd()
                sr.Close()
                file.Close()
                Return PaymentTypeInformationSCT1.Deserialize(xmlString)
            Finally
                ' Releases the file on the error path; on success these calls follow Close and do
                ' nothing more.
                If (Not file Is Nothing) Then
                    file.Dispose()
                End If
                If (Not sr Is Nothing) Then
                    sr.Dispose()
                End If

            End Try
        End Function

#End Region

    End Class

End Namespace
