' Two XML-serializable classes describe an account in the pain.008.001.02 namespace:
' CashAccountSEPAMandate holds an AccountIdentificationSEPAMandate in its Id property, and that
' class carries either an IBAN string or a GenericAccountIdentificationSEPA in a single
' Object-typed Item. Each class owns a lazily built shared XmlSerializer behind Serialize, the
' Deserialize overloads, SaveToFile and LoadFromFile; the Boolean overloads catch the exception,
' and the others let it propagate. The runtime type of Item decides which element is written, and
' the element found decides which type Item receives on reading.
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

Namespace SEPA.Lastschrift

    ''' <summary>
    ''' Choice container: at most one of the IBAN or Othr elements stands for the account, and
    ''' whichever one is used lives in Item.
    ''' </summary>
    <Serializable(), _
        System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.7.3190.0"), _
        System.Diagnostics.DebuggerStepThrough(), _
        XmlType(Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.008.001.02"), _
        System.ComponentModel.DesignerCategory("code")> _
    Public Class AccountIdentificationSEPAMandate

        ''' <summary>
        ''' No lazy creation here: Item stays Nothing until it is assigned, and while it is Nothing
        ''' neither IBAN nor Othr is written.
        ''' </summary>
        Private mitem As Object
        ''' <summary>
        ''' An Item holding a String is written as IBAN and one holding a
        ''' GenericAccountIdentificationSEPA as Othr; any other type makes Serialize throw
        ''' InvalidOperationException. On reading, an IBAN element yields a String and an Othr
        ''' element a GenericAccountIdentificationSEPA, so callers check the type with TypeOf before
        ''' casting.
        ''' </summary>
        <XmlElement("IBAN", GetType(String))> _
        <XmlElement("Othr", GetType(GenericAccountIdentificationSEPA))> _
        Public Property Item As Object
            Get
                Return Me.mitem
            End Get
            Set(ByVal value As Object)
                Me.mitem = value
            End Set
        End Property
        Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
        Private Shared ReadOnly Property Serializer As System.Xml.Serialization.XmlSerializer
            Get
                ' Shared by all instances and built once on first use; later calls reuse the same
                ' serializer.
                If (AccountIdentificationSEPAMandate.sSerializer Is Nothing) Then AccountIdentificationSEPAMandate.sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(AccountIdentificationSEPAMandate))
                Return AccountIdentificationSEPAMandate.sSerializer
            End Get
        End Property
        ''' <summary>
        ''' With Item Nothing the result is just the root element without children, because nothing
        ''' else in this class is serialized.
        ''' </summary>
        Public Overridable Function Serialize() As String
            Dim outStream As System.IO.MemoryStream = Nothing
            Dim outStreamReader As System.IO.StreamReader = Nothing
            Try
                outStream = New System.IO.MemoryStream()
                Dim Settings As New System.Xml.XmlWriterSettings()
                Dim writer As XmlWriter = XmlWriter.Create(outStream, Settings)
                AccountIdentificationSEPAMandate.Serializer.Serialize(writer, Me)
                ' Rewinds so ReadToEnd starts at the first written byte instead of at the end of
                ' the stream.
                outStream.Seek(0, IO.SeekOrigin.Begin)
                outStreamReader = New IO.StreamReader(outStream)
                Return outStreamReader.ReadToEnd
            Finally
                If Not (outStreamReader Is Nothing) Then
                    CType(outStreamReader, System.IDisposable).Dispose()
                End If
                If Not (outStream Is Nothing) Then
                    CType(outStream, System.IDisposable).Dispose()
                End If
            End Try
        End Function
        ''' <summary>
        ''' obj and exception are cleared first; a parse failure returns False with obj Nothing and
        ''' the thrown exception passed back.
        ''' </summary>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As AccountIdentificationSEPAMandate, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = AccountIdentificationSEPAMandate.Deserialize(input)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As AccountIdentificationSEPAMandate) As Boolean
            Dim exception As System.Exception = Nothing
            Return AccountIdentificationSEPAMandate.Deserialize(input, obj, exception)
        End Function
        ''' <summary>
        ''' Throws ArgumentNullException from StringReader for a Nothing input, and
        ''' InvalidOperationException for malformed XML or an unexpected root element.
        ''' </summary>
        Public Shared Function Deserialize(ByVal input As String) As AccountIdentificationSEPAMandate
            Dim StringReader As System.IO.StringReader = Nothing
            Try
                StringReader = New StringReader(input)
                Return CType(AccountIdentificationSEPAMandate.Serializer.Deserialize(XmlReader.Create(StringReader)), AccountIdentificationSEPAMandate)
            Finally
                If Not (StringReader Is Nothing) Then
                    CType(StringReader, System.IDisposable).Dispose()
                End If
            End Try
        End Function
        ''' <summary>
        ''' Reads from the stream's current position and leaves the stream open for the caller to
        ''' dispose.
        ''' </summary>
        Public Shared Function Deserialize(ByVal s As System.IO.Stream) As AccountIdentificationSEPAMandate
            Return CType(AccountIdentificationSEPAMandate.Serializer.Deserialize(s), AccountIdentificationSEPAMandate)
        End Function
        Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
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
        ''' Serializes before touching the file, so a failure such as an Item of an unsupported type
        ''' never truncates an existing file.
        ''' </summary>
        Public Overridable Sub SaveToFile(ByVal fileName As String)
            Dim streamWriter As System.IO.StreamWriter = Nothing
            Try
                Dim xmlString As String = Me.Serialize
                Dim xmlFile As FileInfo = New FileInfo(fileName)
                streamWriter = xmlFile.CreateText
                streamWriter.WriteLine(xmlString)
                streamWriter.Close()
            Finally
                If Not (streamWriter Is Nothing) Then
                    CType(streamWriter, System.IDisposable).Dispose()
                End If
            End Try
        End Sub
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As AccountIdentificationSEPAMandate, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = AccountIdentificationSEPAMandate.LoadFromFile(fileName)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As AccountIdentificationSEPAMandate) As Boolean
            Dim exception As System.Exception = Nothing
            Return AccountIdentificationSEPAMandate.LoadFromFile(fileName, obj, exception)
        End Function
        ''' <summary>
        ''' FileMode.Open with read access: a missing file throws FileNotFoundException, which only
        ''' the Boolean overloads catch.
        ''' </summary>
        Public Shared Function LoadFromFile(ByVal fileName As String) As AccountIdentificationSEPAMandate
            Dim file As System.IO.FileStream = Nothing
            Dim sr As System.IO.StreamReader = Nothing
            Try
                file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                sr = New StreamReader(file)
                ' The file is closed before parsing, so the handle is already free while the XML
                ' is deserialized.
                Dim xmlString As String = sr.ReadToEnd
                sr.Close()
                file.Close()
                Return AccountIdentificationSEPAMandate.Deserialize(xmlString)
            Finally
                If Not (file Is Nothing) Then
                    CType(file, System.IDisposable).Dispose()
                End If
                If Not (sr Is Nothing) Then
                    CType(sr, System.IDisposable).Dispose()
                End If
            End Try
        End Function
    End Class

    ''' <summary>
    ''' Outer account element whose only member is the Id choice container.
    ''' </summary>
    <Serializable(), _
        System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.7.3190.0"), _
        System.Diagnostics.DebuggerStepThrough(), _
        XmlType(Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.008.001.02"), _
        System.ComponentModel.DesignerCategory("code")> _
    Public Class CashAccountSEPAMandate
        Private mid As AccountIdentificationSEPAMandate
        Public Property Id As AccountIdentificationSEPAMandate
            Get
                ' The first read stores an empty AccountIdentificationSEPAMandate so callers can
                ' set Id.Item directly; after that ShouldSerializeId is True and an Id element is
                ' written even if Item is still Nothing.
                If (Me.mid Is Nothing) Then Me.mid = New AccountIdentificationSEPAMandate()
                Return Me.mid
            End Get
            Set(ByVal value As AccountIdentificationSEPAMandate)
                Me.mid = value
            End Set
        End Property
        Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
        Private Shared ReadOnly Property Serializer As System.Xml.Serialization.XmlSerializer
            Get
                If (CashAccountSEPAMandate.sSerializer Is Nothing) Then CashAccountSEPAMandate.sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CashAccountSEPAMandate))
                Return CashAccountSEPAMandate.sSerializer
            End Get
        End Property
        ''' <summary>
        ''' False only while the backing field is Nothing, meaning Id was never read or assigned, or
        ''' was set to Nothing.
        ''' </summary>
        Public Overridable Function ShouldSerializeId() As Boolean
            Return Not System.Object.Equals(Me.mid, Nothing)
        End Function
        Public Overridable Function Serialize() As String
            Dim outStream As System.IO.MemoryStream = Nothing
            Dim outStreamReader As System.IO.StreamReader = Nothing
            Try
                outStream = New System.IO.MemoryStream()
                Dim Settings As New System.Xml.XmlWriterSettings()
                Dim writer As XmlWriter = XmlWriter.Create(outStream, Settings)
                CashAccountSEPAMandate.Serializer.Serialize(writer, Me)
                ' Without this rewind the reader would start at the end of the stream and return
                ' an empty string.
                outStream.Seek(0, IO.SeekOrigin.Begin)
                outStreamReader = New IO.StreamReader(outStream)
                Return outStreamReader.ReadToEnd
            Finally
                If Not (outStreamReader Is Nothing) Then
                    CType(outStreamReader, System.IDisposable).Dispose()
                End If
                If Not (outStream Is Nothing) Then
                    CType(outStream, System.IDisposable).Dispose()
                End If
            End Try
        End Function
        ''' <summary>
        ''' Any exception during parsing is caught and handed back, so the caller checks the Boolean
        ''' and does not need a Try block.
        ''' </summary>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As CashAccountSEPAMandate, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = CashAccountSEPAMandate.Deserialize(input)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As CashAccountSEPAMandate) As Boolean
            Dim exception As System.Exception = Nothing
            Return CashAccountSEPAMandate.Deserialize(input, obj, exception)
        End Function
        Public Shared Function Deserialize(ByVal input As String) As CashAccountSEPAMandate
            Dim StringReader As System.IO.StringReader = Nothing
            Try
                StringReader = New StringReader(input)
                Return CType(CashAccountSEPAMandate.Serializer.Deserialize(XmlReader.Create(StringReader)), CashAccountSEPAMandate)
            Finally
                If Not (StringReader Is Nothing) Then
                    CType(StringReader, System.IDisposable).Dispose()
                End If
            End Try
        End Function
        ''' <summary>
        ''' Reads from wherever the stream currently stands and does not close it.
        ''' </summary>
        Public Shared Function Deserialize(ByVal s As System.IO.Stream) As CashAccountSEPAMandate
            Return CType(CashAccountSEPAMandate.Serializer.Deserialize(s), CashAccountSEPAMandate)
        End Function
        Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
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
        ''' CreateText overwrites an existing file; the XML is followed by a line break, which
        ''' parsing on reload ignores.
        ''' </summary>
        Public Overridable Sub SaveToFile(ByVal fileName As String)
            Dim streamWriter As System.IO.StreamWriter = Nothing
            Try
                Dim xmlString As String = Me.Serialize
                Dim xmlFile As FileInfo = New FileInfo(fileName)
                streamWriter = xmlFile.CreateText
                streamWriter.WriteLine(xmlString)
                streamWriter.Close()
            Finally
                If Not (streamWriter Is Nothing) Then
                    CType(streamWriter, System.IDisposable).Dispose()
                End If
            End Try
        End Sub
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CashAccountSEPAMandate, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = CashAccountSEPAMandate.LoadFromFile(fileName)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CashAccountSEPAMandate) As Boolean
            Dim exception As System.Exception = Nothing
            Return CashAccountSEPAMandate.LoadFromFile(fileName, obj, exception)
        End Function
        ''' <summary>
        ''' The text is read completely and both readers are closed before Deserialize(String)
        ''' parses it; any failure propagates to the caller.
        ''' </summary>
        Public Shared Function LoadFromFile(ByVal fileName As String) As CashAccountSEPAMandate
            Dim file As System.IO.FileStream = Nothing
            Dim sr As System.IO.StreamReader = Nothing
            Try
                file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                sr = New StreamReader(file)
                Dim xmlString As String = sr.ReadToEnd
                sr.Close()
                file.Close()
                Return CashAccountSEPAMandate.Deserialize(xmlString)
            Finally
                If Not (file Is Nothing) Then
                    CType(file, System.IDisposable).Dispose()
                End If
                If Not (sr Is Nothing) Then
                    CType(sr, System.IDisposable).Dispose()
                End If
            End Try
        End Function
    End Class

End Namespace
