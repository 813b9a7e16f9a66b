' Defines XML-serializable data classes in the ISO 20022 pain.001.001.03 namespace for credit
' transfer data: a BIC holder and its wrapper, a currency-plus-amount value, an amount wrapper,
' payment type information and a service level code. Each class carries the same toolkit: a shared
' XmlSerializer built on first use, Serialize to a string through a memory buffer, Deserialize
' from a string or stream, and SaveToFile and LoadFromFile that route through those two. Getters
' of child objects create an empty child on first read, and the ShouldSerialize methods test the
' backing fields, so reading a child property is enough to make that child appear in the output.
' Try-style overloads wrap the throwing ones and report failure as False plus an optional
' exception.
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

Namespace SEPA.Ueberweisung

#Region "FinancialInstitutionIdentificationSCT2"

    ''' <summary>
    ''' Holds a single BIC string; BranchAndFinancialInstitutionIdentificationSEPA1 nests it as
    ''' FinInstnId, and the XmlType attribute places its element in the pain.001.001.03 namespace.
    ''' </summary>
    <Serializable(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"), _
     DebuggerStepThrough(), _
     DesignerCategory("code"), _
     XmlType(Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")> _
    Public Class FinancialInstitutionIdentificationSEPA1
#Region "Fields"

        ''' <summary>
        ''' Backing store for BIC; it stays Nothing until set, and while it is Nothing or empty
        ''' ShouldSerializeBIC keeps the element out of the XML.
        ''' </summary>
        Private mbIC As String

        ' Only one point of serialization
        Private Shared sSerializer As XmlSerializer

#End Region

#Region "Properties"

        Public Property BIC() As String
            Get
                Return Me.mbIC
            End Get
            Set(ByVal value As String)
                Me.mbIC = value
            End Set
        End Property

        ''' <summary>
        ''' Builds the serializer on first access and keeps it in sSerializer, so every later
        ''' Serialize and Deserialize call of this class reuses that one instance instead of
        ''' constructing a new serializer each time.
        ''' </summary>
        Private Shared ReadOnly Property Serializer() As XmlSerializer
            Get
                If sSerializer Is Nothing Then
                    sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(FinancialInstitutionIdentificationSEPA1))
                End If
                Return sSerializer
            End Get
        End Property

#End Region

#Region "Methods"

        ''' <summary>
        ''' XmlSerializer calls this by naming convention before writing BIC; a Nothing or empty
        ''' value returns False, so BIC = "" produces no BIC element at all rather than an empty
        ''' one.
        ''' </summary>
        Public Overridable Function ShouldSerializeBIC() As Boolean
            Return Not String.IsNullOrEmpty(Me.BIC)
        End Function

        ''' <summary>
        ''' Writes this object into an in-memory buffer and reads the buffer back as text, so the
        ''' returned string is exactly what SaveToFile later writes to disk.
        ''' </summary>
        Public Overridable Function Serialize() As String
            Dim streamReader As StreamReader = Nothing
            Dim memoryStream As MemoryStream = Nothing
            Try
                memoryStream = New MemoryStream()
                ' Default settings are used, so the output starts with an XML declaration and is
                ' not indented.
                Dim xmlWriterSettings As New XmlWriterSettings()
                Dim xmlWriter As XmlWriter = XmlWriter.Create(memoryStream, xmlWriterSettings)

                Serializer.Serialize(xmlWriter, Me)
                ' After writing, the stream is positioned past the last byte; rewinding to 0 is
                ' what lets ReadToEnd see the document instead of returning an empty string.
                memoryStream.Seek(0, SeekOrigin.Begin)
                ' StreamReader detects a byte order mark at the start of the buffer, so any mark
                ' written ahead of the UTF-8 text is not returned as a character.
                streamReader = New StreamReader(memoryStream)
                Return streamReader.ReadToEnd()

            Finally
                ' Disposing the reader and then the stream in Finally releases both even when
                ' serialization throws; the exception itself still reaches the caller.
                If streamReader IsNot Nothing Then
                    streamReader.Dispose()
                End If
                If memoryStream IsNot Nothing Then
                    memoryStream.Dispose()
                End If
            End Try
        End Function

        ''' <summary>
        ''' Try-style wrapper: obj and exception are reset first, so on failure the caller sees obj
        ''' = Nothing plus the caught exception, and on success exception = Nothing; every exception
        ''' type is caught, including the ArgumentNullException that StringReader raises for a
        ''' Nothing input.
        ''' </summary>
        Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As FinancialInstitutionIdentificationSEPA1, ByRef exception As Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = Deserialize(input)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Same as the three-argument overload but discards the exception, leaving the caller only
        ''' True or False.
        ''' </summary>
        Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As FinancialInstitutionIdentificationSEPA1) As Boolean
            Dim exception As Exception = Nothing
            Return Deserialize(input, obj, exception)
        End Function

        ''' <summary>
        ''' Parses the whole string through an XmlReader; malformed XML or an unexpected root
        ''' element makes the serializer throw InvalidOperationException, which propagates from this
        ''' overload.
        ''' </summary>
        Public Shared Overloads Function Deserialize(ByVal input As String) As FinancialInstitutionIdentificationSEPA1
            Dim stringReader As StringReader = Nothing
            Try
                stringReader = New StringReader(input)
                Return DirectCast(Serializer.Deserialize(XmlReader.Create(stringReader)), FinancialInstitutionIdentificationSEPA1)
            Finally
                If stringReader IsNot Nothing Then
                    stringReader.Dispose()
                End If
            End Try
        End Function

        ''' <summary>
        ''' Reads from the stream's current position and does not dispose the stream here, so the
        ''' caller keeps ownership and must close it.
        ''' </summary>
        Public Shared Overloads Function Deserialize(ByVal s As Stream) As FinancialInstitutionIdentificationSEPA1
            Return DirectCast(Serializer.Deserialize(s), FinancialInstitutionIdentificationSEPA1)
        End Function

        ''' <summary>
        ''' Converts any failure of the throwing SaveToFile into False plus the caught exception,
        ''' for callers that prefer a status over exception handling.
        ''' </summary>
        Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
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
        ''' Serialize runs before the file is touched, so a serialization failure leaves an existing
        ''' file unchanged; only then does CreateText create or overwrite the file, and WriteLine
        ''' adds a trailing newline after the XML.
        ''' </summary>
        Public Overridable Sub SaveToFile(ByVal fileName As String)
            Dim streamWriter As StreamWriter = Nothing
            Try
                Dim xml As String = Serialize()

                Dim info As New FileInfo(fileName)
                streamWriter = info.CreateText()
                streamWriter.WriteLine(xml)
                ' Close flushes the text to disk; the Dispose in Finally only does work when an
                ' earlier step threw before this line.
                streamWriter.Close()
            Finally
                If streamWriter IsNot Nothing Then
                    streamWriter.Dispose()
                End If
            End Try
        End Sub

        ''' <summary>
        ''' Same try pattern as Deserialize: a missing file, a locked file or unreadable XML all end
        ''' as False with obj = Nothing and the exception handed back.
        ''' </summary>
        Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As FinancialInstitutionIdentificationSEPA1, ByRef exception As Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = LoadFromFile(fileName)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Drops the exception detail and returns only whether loading succeeded.
        ''' </summary>
        Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As FinancialInstitutionIdentificationSEPA1) As Boolean
            Dim exception As Exception = Nothing
            Return LoadFromFile(fileName, obj, exception)
        End Function

        ''' <summary>
        ''' Reads the whole file into memory and closes it before parsing, so the file handle is
        ''' released before Deserialize runs; FileMode.Open makes a missing file throw
        ''' FileNotFoundException instead of creating an empty one.
        ''' </summary>
        Public Overloads Shared Function LoadFromFile(ByVal fileName As String) As FinancialInstitutionIdentificationSEPA1
            Dim file As FileStream = Nothing
            Dim sr As StreamReader = Nothing
            Try
                file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                sr = New StreamReader(file)
                Dim xmlString As String = sr.ReadToEnd()
                sr.Close()
                file.Close()

                Return Deserialize(xmlString)
            Finally
                ' These Dispose calls cover the path where opening or reading throws before the
                ' explicit Close calls; on the normal path both objects are already closed and
                ' disposing them again has no further effect.
                If file IsNot Nothing Then
                    file.Dispose()
                End If
                If sr IsNot Nothing Then
                    sr.Dispose()
                End If
            End Try
        End Function

#End Region
    End Class

    ''' <summary>
    ''' Wraps a FinancialInstitutionIdentificationSEPA1 as FinInstnId, with the same
    ''' shared-serializer, string, stream and file helpers as the BIC class.
    ''' </summary>
    <Serializable(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"), _
     DebuggerStepThrough(), _
     DesignerCategory("code"), _
     XmlType(Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")> _
    Public Class BranchAndFinancialInstitutionIdentificationSEPA1
#Region "Fields"

        ''' <summary>
        ''' Tested directly by ShouldSerializeFinInstnId; since the getter fills it on first read,
        ''' this field tells whether a child was ever requested or assigned, not whether it holds a
        ''' BIC.
        ''' </summary>
        Private mfinInstnId As FinancialInstitutionIdentificationSEPA1

        ' Only one point of serialization
        Private Shared sSerializer As XmlSerializer

#End Region

#Region "Properties"

        ''' <summary>
        ''' Never returns Nothing: the first read creates an empty child, which from then on counts
        ''' as present for serialization. For example, code that only reads FinInstnId.BIC to check
        ''' it still causes an empty FinInstnId element to be written.
        ''' </summary>
        Public Property FinInstnId() As FinancialInstitutionIdentificationSEPA1
            Get
                If Me.mfinInstnId Is Nothing Then
                    Me.mfinInstnId = New FinancialInstitutionIdentificationSEPA1()
                End If

                Return Me.mfinInstnId
            End Get
            Set(ByVal value As FinancialInstitutionIdentificationSEPA1)
                ' Assigning Nothing clears the field, so the element is omitted again until the
                ' getter is read once more.
                Me.mfinInstnId = value
            End Set
        End Property

        ''' <summary>
        ''' Separate lazily built serializer for this wrapper type, shared by all its instances; it
        ''' also handles the nested BIC object, so the child's own serializer is not involved.
        ''' </summary>
        Private Shared ReadOnly Property Serializer() As XmlSerializer
            Get
                If sSerializer Is Nothing Then
                    sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(BranchAndFinancialInstitutionIdentificationSEPA1))
                End If
                Return sSerializer
            End Get
        End Property

#End Region

#Region "Methods"

        ''' <summary>
        ''' Checks the field rather than the property, because calling the getter here would create
        ''' the child and make this always return True.
        ''' </summary>
        Public Overridable Function ShouldSerializeFinInstnId() As Boolean
            Return Not Object.Equals(Me.mfinInstnId, Nothing)
        End Function

        ''' <summary>
        ''' Serializes the wrapper and the nested BIC object in one pass, using the same write,
        ''' rewind and read-back steps as the BIC class.
        ''' </summary>
        Public Overridable Function Serialize() As String
            Dim streamReader As StreamReader = Nothing
            Dim memoryStream As MemoryStream = Nothing
            Try
                memoryStream = New MemoryStream()
                Dim xmlWriterSettings As New XmlWriterSettings()
                Dim xmlWriter As XmlWriter = XmlWriter.Create(memoryStream, xmlWriterSettings)

                Serializer.Serialize(xmlWriter, Me)
                memoryStream.Seek(0, SeekOrigin.Begin)
                streamReader = New StreamReader(memoryStream)
                Return streamReader.ReadToEnd()

            Finally
                If streamReader IsNot Nothing Then
                    streamReader.Dispose()
                End If
                If memoryStream IsNot Nothing Then
                    memoryStream.Dispose()
                End If
            End Try
        End Function

        ''' <summary>
        ''' Resets obj and exception before trying, so a failed parse never leaves a stale object
        ''' from an earlier call in the caller's variable.
        ''' </summary>
        Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As BranchAndFinancialInstitutionIdentificationSEPA1, ByRef exception As Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = Deserialize(input)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Shortcut that keeps only the success flag.
        ''' </summary>
        Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As BranchAndFinancialInstitutionIdentificationSEPA1) As Boolean
            Dim exception As Exception = Nothing
            Return Deserialize(input, obj, exception)
        End Function

        ''' <summary>
        ''' The StringReader is disposed in Finally even when parsing throws; the parsed object
        ''' graph includes the nested FinInstnId when the XML contains it.
        ''' </summary>
        Public Shared Overloads Function Deserialize(ByVal input As String) As BranchAndFinancialInstitutionIdentificationSEPA1
            Dim stringReader As StringReader = Nothing
            Try
                stringReader = New StringReader(input)
                Return DirectCast(Serializer.Deserialize(XmlReader.Create(stringReader)), BranchAndFinancialInstitutionIdentificationSEPA1)
            Finally
                If stringReader IsNot Nothing Then
                    stringReader.Dispose()
                End If
            End Try
        End Function

        ''' <summary>
        ''' Reads from the caller's stream at its current position and leaves closing it to the
        ''' caller.
        ''' </summary>
        Public Shared Overloads Function Deserialize(ByVal s As Stream) As BranchAndFinancialInstitutionIdentificationSEPA1
            Return DirectCast(Serializer.Deserialize(s), BranchAndFinancialInstitutionIdentificationSEPA1)
        End Function

        ''' <summary>
        ''' Wraps the throwing SaveToFile so file-system and serialization errors come back as False
        ''' and an exception.
        ''' </summary>
        Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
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
        ''' Serializes first and writes afterwards, so an exception from Serialize never truncates
        ''' the target file.
        ''' </summary>
        Public Overridable Sub SaveToFile(ByVal fileName As String)
            Dim streamWriter As StreamWriter = Nothing
            Try
                Dim xml As String = Serialize()

                Dim info As New FileInfo(fileName)
                streamWriter = info.CreateText()
                streamWriter.WriteLine(xml)
                streamWriter.Close()
            Finally
                If streamWriter IsNot Nothing Then
                    streamWriter.Dispose()
                End If
            End Try
        End Sub

        ''' <summary>
        ''' Catches any failure from the throwing LoadFromFile and reports it through the ByRef
        ''' parameters.
        ''' </summary>
        Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As BranchAndFinancialInstitutionIdentificationSEPA1, ByRef exception As Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = LoadFromFile(fileName)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Discards the exception detail.
        ''' </summary>
        Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As BranchAndFinancialInstitutionIdentificationSEPA1) As Boolean
            Dim exception As Exception = Nothing
            Return LoadFromFile(fileName, obj, exception)
        End Function

        ''' <summary>
        ''' Loads the file fully into a string, closes it, then parses; a missing path throws
        ''' because FileMode.Open does not create files.
        ''' </summary>
        Public Overloads Shared Function LoadFromFile(ByVal fileName As String) As BranchAndFinancialInstitutionIdentificationSEPA1
            Dim file As FileStream = Nothing
            Dim sr As StreamReader = Nothing
            Try
                file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                sr = New StreamReader(file)
                Dim xmlString As String = sr.ReadToEnd()
                sr.Close()
                file.Close()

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

#End Region
    End Class

    ''' <summary>
    ''' Pairs a currency code, written as the Ccy attribute, with a decimal amount written as the
    ''' element's text; AmountTypeSEPA uses it as InstdAmt.
    ''' </summary>
    <Serializable(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"), _
     DebuggerStepThrough(), _
     DesignerCategory("code"), _
     XmlType(Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")> _
    Public Class ActiveOrHistoricCurrencyAndAmountSEPA
#Region "Fields"

        ''' <summary>
        ''' Enum field, so it is never Nothing; a new instance holds the enum's default value and
        ''' writes it even if Ccy was never set.
        ''' </summary>
        Private mccy As ActiveOrHistoricCurrencyCodeEUR

        ''' <summary>
        ''' Decimal keeps the scale it was given, so 12.5 and 12.50 serialize as 12.5 and 12.50; no
        ''' rounding to two places happens in this class.
        ''' </summary>
        Private mvalue As Decimal

        ' Only one point of serialization
        Private Shared sSerializer As XmlSerializer

#End Region

#Region "Properties"

        ''' <summary>
        ''' XmlAttribute puts the currency on the amount element itself instead of in a child
        ''' element.
        ''' </summary>
        <XmlAttribute()> _
        Public Property Ccy() As ActiveOrHistoricCurrencyCodeEUR
            Get
                Return Me.mccy
            End Get
            Set(ByVal value As ActiveOrHistoricCurrencyCodeEUR)
                Me.mccy = value
            End Set
        End Property

        ''' <summary>
        ''' XmlText makes the amount the element's text content; XmlSerializer writes it with
        ''' invariant formatting, so a decimal point is used whatever the machine's regional
        ''' settings.
        ''' </summary>
        <XmlText()> _
        Public Property Value() As Decimal
            Get
                Return Me.mvalue
            End Get
            Set(ByVal value As Decimal)
                Me.mvalue = value
            End Set
        End Property

        ''' <summary>
        ''' Lazily built serializer for this type, created once and reused.
        ''' </summary>
        Private Shared ReadOnly Property Serializer() As XmlSerializer
            Get
                If sSerializer Is Nothing Then
                    sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(ActiveOrHistoricCurrencyAndAmountSEPA))
                End If
                Return sSerializer
            End Get
        End Property

#End Region

#Region "Methods"

        ''' <summary>
        ''' This class has no ShouldSerialize methods, so Ccy and Value are both always written,
        ''' including Value = 0 as the text 0.
        ''' </summary>
        Public Overridable Function Serialize() As String
            Dim streamReader As StreamReader = Nothing
            Dim memoryStream As MemoryStream = Nothing
            Try
                memoryStream = New MemoryStream()
                Dim xmlWriterSettings As New XmlWriterSettings()
                Dim xmlWriter As XmlWriter = XmlWriter.Create(memoryStream, xmlWriterSettings)

                Serializer.Serialize(xmlWriter, Me)
                memoryStream.Seek(0, SeekOrigin.Begin)
                streamReader = New StreamReader(memoryStream)
                Return streamReader.ReadToEnd()

            Finally
                If streamReader IsNot Nothing Then
                    streamReader.Dispose()
                End If
                If memoryStream IsNot Nothing Then
                    memoryStream.Dispose()
                End If
            End Try
        End Function

        ''' <summary>
        ''' Resets both outputs and turns any parse failure, such as amount text that is not a valid
        ''' decimal, into False plus the exception.
        ''' </summary>
        Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As ActiveOrHistoricCurrencyAndAmountSEPA, ByRef exception As Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = Deserialize(input)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Keeps only the success flag.
        ''' </summary>
        Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As ActiveOrHistoricCurrencyAndAmountSEPA) As Boolean
            Dim exception As Exception = Nothing
            Return Deserialize(input, obj, exception)
        End Function

        ''' <summary>
        ''' Parses the string; a non-numeric text value or an unknown currency attribute value makes
        ''' the serializer throw InvalidOperationException.
        ''' </summary>
        Public Shared Overloads Function Deserialize(ByVal input As String) As ActiveOrHistoricCurrencyAndAmountSEPA
            Dim stringReader As StringReader = Nothing
            Try
                stringReader = New StringReader(input)
                Return DirectCast(Serializer.Deserialize(XmlReader.Create(stringReader)), ActiveOrHistoricCurrencyAndAmountSEPA)
            Finally
                If stringReader IsNot Nothing Then
                    stringReader.Dispose()
                End If
            End Try
        End Function

        ''' <summary>
        ''' Stream overload; the caller owns the stream and its position.
        ''' </summary>
        Public Shared Overloads Function Deserialize(ByVal s As Stream) As ActiveOrHistoricCurrencyAndAmountSEPA
            Return DirectCast(Serializer.Deserialize(s), ActiveOrHistoricCurrencyAndAmountSEPA)
        End Function

        ''' <summary>
        ''' Reports SaveToFile failures as False plus the caught exception.
        ''' </summary>
        Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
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
        ''' Serializes first, then creates or overwrites the file and writes the XML followed by a
        ''' newline.
        ''' </summary>
        Public Overridable Sub SaveToFile(ByVal fileName As String)
            Dim streamWriter As StreamWriter = Nothing
            Try
                Dim xml As String = Serialize()

                Dim info As New FileInfo(fileName)
                streamWriter = info.CreateText()
                streamWriter.WriteLine(xml)
                streamWriter.Close()
            Finally
                If streamWriter IsNot Nothing Then
                    streamWriter.Dispose()
                End If
            End Try
        End Sub

        ''' <summary>
        ''' Try-style load: obj is Nothing whenever False is returned.
        ''' </summary>
        Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As ActiveOrHistoricCurrencyAndAmountSEPA, ByRef exception As Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = LoadFromFile(fileName)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Drops the exception and returns only the flag.
        ''' </summary>
        Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As ActiveOrHistoricCurrencyAndAmountSEPA) As Boolean
            Dim exception As Exception = Nothing
            Return LoadFromFile(fileName, obj, exception)
        End Function

        ''' <summary>
        ''' Reads and closes the file before parsing, so the handle is free even if Deserialize then
        ''' throws.
        ''' </summary>
        Public Overloads Shared Function LoadFromFile(ByVal fileName As String) As ActiveOrHistoricCurrencyAndAmountSEPA
            Dim file As FileStream = Nothing
            Dim sr As StreamReader = Nothing
            Try
                file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                sr = New StreamReader(file)
                Dim xmlString As String = sr.ReadToEnd()
                sr.Close()
                file.Close()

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

#End Region
    End Class

    ''' <summary>
    ''' Wraps the currency-and-amount value as InstdAmt, following the same lazy-child and
    ''' ShouldSerialize pattern as the FinInstnId wrapper.
    ''' </summary>
    <Serializable(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"), _
     DebuggerStepThrough(), _
     DesignerCategory("code"), _
     XmlType(Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")> _
    Public Class AmountTypeSEPA
#Region "Fields"

        ''' <summary>
        ''' Stays Nothing until the getter or setter touches it; while Nothing, no InstdAmt element
        ''' is written.
        ''' </summary>
        Private minstdAmt As ActiveOrHistoricCurrencyAndAmountSEPA

        ' Only one point of serialization
        Private Shared sSerializer As XmlSerializer

#End Region

#Region "Properties"

        ''' <summary>
        ''' The first read creates a new amount object; because the amount class always writes Ccy
        ''' and Value, a merely read InstdAmt is emitted with Value 0 and the enum's default
        ''' currency.
        ''' </summary>
        Public Property InstdAmt() As ActiveOrHistoricCurrencyAndAmountSEPA
            Get
                If Me.minstdAmt Is Nothing Then
                    Me.minstdAmt = New ActiveOrHistoricCurrencyAndAmountSEPA()
                End If

                Return Me.minstdAmt
            End Get
            Set(ByVal value As ActiveOrHistoricCurrencyAndAmountSEPA)
                Me.minstdAmt = value
            End Set
        End Property

        ''' <summary>
        ''' Per-type serializer, built once on first access and shared.
        ''' </summary>
        Private Shared ReadOnly Property Serializer() As XmlSerializer
            Get
                If sSerializer Is Nothing Then
                    sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(AmountTypeSEPA))
                End If
                Return sSerializer
            End Get
        End Property

#End Region

#Region "Methods"

        ''' <summary>
        ''' Tests the field so the check itself does not trigger the getter's lazy creation.
        ''' </summary>
        Public Overridable Function ShouldSerializeInstdAmt() As Boolean
            Return Not Object.Equals(Me.minstdAmt, Nothing)
        End Function

        ''' <summary>
        ''' Produces the wrapper together with its nested amount element through the same
        ''' buffer-and-rewind steps used above.
        ''' </summary>
        Public Overridable Function Serialize() As String
            Dim streamReader As StreamReader = Nothing
            Dim memoryStream As MemoryStream = Nothing
            Try
                memoryStream = New MemoryStream()
                Dim xmlWriterSettings As New XmlWriterSettings()
                Dim xmlWriter As XmlWriter = XmlWriter.Create(memoryStream, xmlWriterSettings)

                Serializer.Serialize(xmlWriter, Me)
                memoryStream.Seek(0, SeekOrigin.Begin)
                streamReader = New StreamReader(memoryStream)
                Return streamReader.ReadToEnd()

            Finally
                If streamReader IsNot Nothing Then
                    streamReader.Dispose()
                End If
                If memoryStream IsNot Nothing Then
                    memoryStream.Dispose()
                End If
            End Try
        End Function

        ''' <summary>
        ''' Resets obj and exception, then catches any failure of the string parse.
        ''' </summary>
        Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As AmountTypeSEPA, ByRef exception As Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = Deserialize(input)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Keeps only the success flag.
        ''' </summary>
        Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As AmountTypeSEPA) As Boolean
            Dim exception As Exception = Nothing
            Return Deserialize(input, obj, exception)
        End Function

        ''' <summary>
        ''' Parses the string with the shared serializer and disposes the StringReader in Finally.
        ''' </summary>
        Public Shared Overloads Function Deserialize(ByVal input As String) As AmountTypeSEPA
            Dim stringReader As StringReader = Nothing
            Try
                stringReader = New StringReader(input)
                Return DirectCast(Serializer.Deserialize(XmlReader.Create(stringReader)), AmountTypeSEPA)
            Finally
                If stringReader IsNot Nothing Then
                    stringReader.Dispose()
                End If
            End Try
        End Function

        ''' <summary>
        ''' Deserializes from the caller's stream, which is left open.
        ''' </summary>
        Public Shared Overloads Function Deserialize(ByVal s As Stream) As AmountTypeSEPA
            Return DirectCast(Serializer.Deserialize(s), AmountTypeSEPA)
        End Function

        ''' <summary>
        ''' Turns SaveToFile exceptions into False plus the exception.
        ''' </summary>
        Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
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
        ''' Serialization happens before CreateText, so a failure leaves any existing file
        ''' untouched.
        ''' </summary>
        Public Overridable Sub SaveToFile(ByVal fileName As String)
            Dim streamWriter As StreamWriter = Nothing
            Try
                Dim xml As String = Serialize()

                Dim info As New FileInfo(fileName)
                streamWriter = info.CreateText()
                streamWriter.WriteLine(xml)
                streamWriter.Close()
            Finally
                If streamWriter IsNot Nothing Then
                    streamWriter.Dispose()
                End If
            End Try
        End Sub

        ''' <summary>
        ''' Try-style load with obj = Nothing on failure.
        ''' </summary>
        Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As AmountTypeSEPA, ByRef exception As Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = LoadFromFile(fileName)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Discards the exception.
        ''' </summary>
        Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As AmountTypeSEPA) As Boolean
            Dim exception As Exception = Nothing
            Return LoadFromFile(fileName, obj, exception)
        End Function

        ''' <summary>
        ''' Reads the whole file, closes it, then parses the text.
        ''' </summary>
        Public Overloads Shared Function LoadFromFile(ByVal fileName As String) As AmountTypeSEPA
            Dim file As FileStream = Nothing
            Dim sr As StreamReader = Nothing
            Try
                file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                sr = New StreamReader(file)
                Dim xmlString As String = sr.ReadToEnd()
                sr.Close()
                file.Close()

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

#End Region
    End Class

    ''' <summary>
    ''' Groups three optional children: service level, local instrument and category purpose. Each
    ''' is created on first read of its property and written only when its field is set, so reading
    ''' only SvcLvl.Cd = value leaves LclInstrm and CtgyPurp as Nothing and only SvcLvl appears in
    ''' the XML.
    ''' </summary>
    <Serializable(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"), _
     DebuggerStepThrough(), _
     DesignerCategory("code"), _
     XmlType(Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")> _
    Public Class PaymentTypeInformationSCT2
#Region "Fields"

        ''' <summary>
        ''' Nothing until SvcLvl is read or assigned; ShouldSerializeSvcLvl tests it directly.
        ''' </summary>
        Private msvcLvl As ServiceLevel

        ''' <summary>
        ''' The LocalInstrumentSEPA type is not defined in this file; this class only creates and
        ''' holds it.
        ''' </summary>
        Private mlclInstrm As LocalInstrumentSEPA

        ''' <summary>
        ''' Same lazy-child rule as the other two fields; CategoryPurposeSEPA is likewise defined
        ''' elsewhere.
        ''' </summary>
        Private mctgyPurp As CategoryPurposeSEPA

        ' Only one point of serialization
        Private Shared sSerializer As XmlSerializer

#End Region

#Region "Properties"

        ''' <summary>
        ''' Returns the existing ServiceLevel or creates an empty one, which then counts as present
        ''' even if its Cd is never set.
        ''' </summary>
        Public Property SvcLvl() As ServiceLevel
            Get
                If Me.msvcLvl Is Nothing Then
                    Me.msvcLvl = New ServiceLevel()
                End If

                Return Me.msvcLvl
            End Get
            Set(ByVal value As ServiceLevel)
                Me.msvcLvl = value
            End Set
        End Property

        ''' <summary>
        ''' First read creates the local instrument object and thereby switches on its element in
        ''' the output.
        ''' </summary>
        Public Property LclInstrm() As LocalInstrumentSEPA
            Get
                If Me.mlclInstrm Is Nothing Then
                    Me.mlclInstrm = New LocalInstrumentSEPA()
                End If

                Return Me.mlclInstrm
            End Get
            Set(ByVal value As LocalInstrumentSEPA)
                Me.mlclInstrm = value
            End Set
        End Property

        ''' <summary>
        ''' Same create-on-read behaviour as the other two children.
        ''' </summary>
        Public Property CtgyPurp() As CategoryPurposeSEPA
            Get
                If Me.mctgyPurp Is Nothing Then
                    Me.mctgyPurp = New CategoryPurposeSEPA()
                End If

                Return Me.mctgyPurp
            End Get
            Set(ByVal value As CategoryPurposeSEPA)
                Me.mctgyPurp = value
            End Set
        End Property

        ''' <summary>
        ''' Serializer for this type, created once and shared; it covers all three nested child
        ''' types.
        ''' </summary>
        Private Shared ReadOnly Property Serializer() As XmlSerializer
            Get
                If sSerializer Is Nothing Then
                    sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(PaymentTypeInformationSCT2))
                End If
                Return sSerializer
            End Get
        End Property

#End Region

#Region "Methods"

        ''' <summary>
        ''' The three ShouldSerialize checks work independently, so any combination of the children
        ''' can be present; none of them calls a getter, which would create the child.
        ''' </summary>
        Public Overridable Function ShouldSerializeSvcLvl() As Boolean
            Return Not Object.Equals(Me.msvcLvl, Nothing)
        End Function

        Public Overridable Function ShouldSerializeLclInstrm() As Boolean
            Return Not Object.Equals(Me.mlclInstrm, Nothing)
        End Function

        Public Overridable Function ShouldSerializeCtgyPurp() As Boolean
            Return Not Object.Equals(Me.mctgyPurp, Nothing)
        End Function

        ''' <summary>
        ''' Writes whichever children are present, in one pass, using the buffer-and-rewind approach
        ''' shared by every class here.
        ''' </summary>
        Public Overridable Function Serialize() As String
            Dim streamReader As StreamReader = Nothing
            Dim memoryStream As MemoryStream = Nothing
            Try
                memoryStream = New MemoryStream()
                Dim xmlWriterSettings As New XmlWriterSettings()
                Dim xmlWriter As XmlWriter = XmlWriter.Create(memoryStream, xmlWriterSettings)

                Serializer.Serialize(xmlWriter, Me)
                memoryStream.Seek(0, SeekOrigin.Begin)
                streamReader = New StreamReader(memoryStream)
                Return streamReader.ReadToEnd()

            Finally
                If streamReader IsNot Nothing Then
                    streamReader.Dispose()
                End If
                If memoryStream IsNot Nothing Then
                    memoryStream.Dispose()
                End If
            End Try
        End Function

        ''' <summary>
        ''' Resets both outputs before parsing so the caller never sees a half-filled object on
        ''' failure.
        ''' </summary>
        Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As PaymentTypeInformationSCT2, ByRef exception As Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = Deserialize(input)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Keeps only the success flag.
        ''' </summary>
        Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As PaymentTypeInformationSCT2) As Boolean
            Dim exception As Exception = Nothing
            Return Deserialize(input, obj, exception)
        End Function

        ''' <summary>
        ''' Children missing from the XML stay Nothing after parsing, but reading them afterwards
        ''' creates them, which then changes what a new Serialize writes.
        ''' </summary>
        Public Shared Overloads Function Deserialize(ByVal input As String) As PaymentTypeInformationSCT2
            Dim stringReader As StringReader = Nothing
            Try
                stringReader = New StringReader(input)
                Return DirectCast(Serializer.Deserialize(XmlReader.Create(stringReader)), PaymentTypeInformationSCT2)
            Finally
                If stringReader IsNot Nothing Then
                    stringReader.Dispose()
                End If
            End Try
        End Function

        ''' <summary>
        ''' Stream overload; stream ownership stays with the caller.
        ''' </summary>
        Public Shared Overloads Function Deserialize(ByVal s As Stream) As PaymentTypeInformationSCT2
            Return DirectCast(Serializer.Deserialize(s), PaymentTypeInformationSCT2)
        End Function

        ''' <summary>
        ''' Returns False plus the exception when SaveToFile throws.
        ''' </summary>
        Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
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
        ''' Serializes before opening the file, then overwrites it with the XML and a trailing
        ''' newline.
        ''' </summary>
        Public Overridable Sub SaveToFile(ByVal fileName As String)
            Dim streamWriter As StreamWriter = Nothing
            Try
                Dim xml As String = Serialize()

                Dim info As New FileInfo(fileName)
                streamWriter = info.CreateText()
                streamWriter.WriteLine(xml)
                streamWriter.Close()
            Finally
                If streamWriter IsNot Nothing Then
                    streamWriter.Dispose()
                End If
            End Try
        End Sub

        ''' <summary>
        ''' Try-style load; obj is Nothing whenever the result is False.
        ''' </summary>
        Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As PaymentTypeInformationSCT2, ByRef exception As Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = LoadFromFile(fileName)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Drops the exception detail.
        ''' </summary>
        Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As PaymentTypeInformationSCT2) As Boolean
            Dim exception As Exception = Nothing
            Return LoadFromFile(fileName, obj, exception)
        End Function

        ''' <summary>
        ''' Reads the file fully and closes it before handing the text to Deserialize.
        ''' </summary>
        Public Overloads Shared Function LoadFromFile(ByVal fileName As String) As PaymentTypeInformationSCT2
            Dim file As FileStream = Nothing
            Dim sr As StreamReader = Nothing
            Try
                file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                sr = New StreamReader(file)
                Dim xmlString As String = sr.ReadToEnd()
                sr.Close()
                file.Close()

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

#End Region
    End Class

    ''' <summary>
    ''' Holds a single code string Cd; PaymentTypeInformationSCT2 nests it as SvcLvl.
    ''' </summary>
    <Serializable(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"), _
     DebuggerStepThrough(), _
     DesignerCategory("code"), _
     XmlType(Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")> _
    Public Class ServiceLevel
#Region "Fields"

        ''' <summary>
        ''' Backing field for Cd; Nothing or empty suppresses the element.
        ''' </summary>
        Private mcd As String

        ' Only one point of serialization
        Private Shared sSerializer As XmlSerializer

#End Region

#Region "Properties"

        Public Property Cd() As String
            Get
                Return Me.mcd
            End Get
            Set(ByVal value As String)
                Me.mcd = value
            End Set
        End Property

        ''' <summary>
        ''' Builds this type's serializer once and reuses it for all instances.
        ''' </summary>
        Private Shared ReadOnly Property Serializer() As XmlSerializer
            Get
                If sSerializer Is Nothing Then
                    sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(ServiceLevel))
                End If
                Return sSerializer
            End Get
        End Property

#End Region

#Region "Methods"

        ''' <summary>
        ''' Returns False for Nothing and for "", so an empty code is omitted entirely instead of
        ''' written as an empty Cd element.
        ''' </summary>
        Public Overridable Function ShouldSerializeCd() As Boolean
            Return Not String.IsNullOrEmpty(Me.Cd)
        End Function

        ''' <summary>
        ''' Writes the service level into a memory buffer and returns it as text with an XML
        ''' declaration.
        ''' </summary>
        Public Overridable Function Serialize() As String
            Dim streamReader As StreamReader = Nothing
            Dim memoryStream As MemoryStream = Nothing
            Try
                memoryStream = New MemoryStream()
                Dim xmlWriterSettings As New XmlWriterSettings()
                Dim xmlWriter As XmlWriter = XmlWriter.Create(memoryStream, xmlWriterSettings)

                Serializer.Serialize(xmlWriter, Me)
                memoryStream.Seek(0, SeekOrigin.Begin)
                streamReader = New StreamReader(memoryStream)
                Return streamReader.ReadToEnd()

            Finally
                If streamReader IsNot Nothing Then
                    streamReader.Dispose()
                End If
                If memoryStream IsNot Nothing Then
                    memoryStream.Dispose()
                End If
            End Try
        End Function

        ''' <summary>
        ''' Catches any parse failure and reports it as False, with obj reset to Nothing and the
        ''' exception returned.
        ''' </summary>
        Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As ServiceLevel, ByRef exception As Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = Deserialize(input)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Returns only the success flag.
        ''' </summary>
        Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As ServiceLevel) As Boolean
            Dim exception As Exception = Nothing
            Return Deserialize(input, obj, exception)
        End Function

        ''' <summary>
        ''' Parses the whole string; invalid XML throws InvalidOperationException from the
        ''' serializer.
        ''' </summary>
        Public Shared Overloads Function Deserialize(ByVal input As String) As ServiceLevel
            Dim stringReader As StringReader = Nothing
            Try
                stringReader = New StringReader(input)
                Return DirectCast(Serializer.Deserialize(XmlReader.Create(stringReader)), ServiceLevel)
            Finally
                If stringReader IsNot Nothing Then
                    stringReader.Dispose()
                End If
            End Try
        End Function

        ''' <summary>
        ''' Reads from the caller's stream at its current position without disposing it.
        ''' </summary>
        Public Shared Overloads Function Deserialize(ByVal s As Stream) As ServiceLevel
            Return DirectCast(Serializer.Deserialize(s), ServiceLevel)
        End Function

        ''' <summary>
        ''' Reports SaveToFile errors as False plus the caught exception.
        ''' </summary>
        Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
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
        ''' Serialization runs first, so a failure there leaves an existing file as it was.
        ''' </summary>
        Public Overridable Sub SaveToFile(ByVal fileName As String)
            Dim streamWriter As StreamWriter = Nothing
            Try
                Dim xml As String = Serialize()

                Dim info As New FileInfo(fileName)
                streamWriter = info.CreateText()
                streamWriter.WriteLine(xml)
                streamWriter.Close()
            Finally
                If streamWriter IsNot Nothing Then
                    streamWriter.Dispose()
                End If
            End Try
        End Sub

        ''' <summary>
        ''' Same try pattern as the other LoadFromFile wrappers.
        ''' </summary>
        Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As ServiceLevel, ByRef exception As Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = LoadFromFile(fileName)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Discards the exception detail.
        ''' </summary>
        Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As ServiceLevel) As Boolean
            Dim exception As Exception = Nothing
            Return LoadFromFile(fileName, obj, exception)
        End Function

        ''' <summary>
        ''' Loads the file into a string, closes the file, then parses, so the handle is released
        ''' before parsing starts.
        ''' </summary>
        Public Overloads Shared Function LoadFromFile(ByVal fileName As String) As ServiceLevel
            Dim file As FileStream = Nothing
            Dim sr As StreamReader = Nothing
            Try
                file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                sr = New StreamReader(file)
                Dim xmlString As String = sr.ReadToEnd()
                sr.Close()
                file.Close()

                Return Deserialize(xmlString)
            Finally
                ' Cleans up if opening or reading threw before the explicit Close calls; otherwise
                ' it only repeats the earlier close.
                If file IsNot Nothing Then
                    file.Dispose()
                End If
                If sr IsNot Nothing Then
                    sr.Dispose()
                End If
            End Try
        End Function

#End Region
    End Class

#End Region

End Namespace
