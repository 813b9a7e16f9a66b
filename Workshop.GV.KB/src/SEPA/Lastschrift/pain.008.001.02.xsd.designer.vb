Imports System
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization


Namespace SEPA.Lastschrift

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.001.02"),  _
     System.Xml.Serialization.XmlRootAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.001.02", IsNullable:=false)>  _
    Public Class Document

        <System.Xml.Serialization.XmlAttributeAttribute(attributename:="schemaLocation", [Namespace]:="http://www.w3.org/2001/XMLSchema-instance")>  _
        Public schemaLocation As String = "urn:iso:std:iso:20022:tech:xsd:pain.008.001.02 pain.008.001.02.xsd"

        Private mcstmrDrctDbtInitn As CustomerDirectDebitInitiationV02

        Public Property CstmrDrctDbtInitn() As CustomerDirectDebitInitiationV02
            Get
                If (mcstmrDrctDbtInitn Is Nothing) Then
                    mcstmrDrctDbtInitn = New CustomerDirectDebitInitiationV02()
                End If
                Return mcstmrDrctDbtInitn
            End Get
            Set
                mcstmrDrctDbtInitn = value
            End Set
        End Property

        Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
            Get
                If (sSerializer Is Nothing) Then
                    sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(Document))
                End If
                Return sSerializer
            End Get
        End Property

        Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

        Public Overridable Function ShouldSerializeCstmrDrctDbtInitn() As Boolean
            Return Not Object.Equals(mcstmrDrctDbtInitn, Nothing)
        End Function

        Public Overridable Function Serialize() As String
            Dim reader As StreamReader = Nothing
            Dim ms As MemoryStream = Nothing
            Try 
                ms = New MemoryStream
                Dim xmlTextWriterSettings As XmlWriterSettings = New XmlWriterSettings
                Dim xmlTextWriter As XmlWriter = XmlWriter.Create(ms, xmlTextWriterSettings)
                Serializer.Serialize(xmlTextWriter, Me)
                ms.Seek(0, SeekOrigin.Begin)
                reader = New StreamReader(ms)
                Return reader.ReadToEnd
            Finally
                If (Not (reader) Is Nothing) Then
                    reader.Dispose
                End If
                If (Not (ms) Is Nothing) Then
                    ms.Dispose
                End If
            End Try
        End Function

        Public Shared Function Deserialize(ByVal input As String, ByRef obj As Document, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try 
                obj = Deserialize(input)
                Return true
            Catch ex As Exception
                exception = ex
                Return false
            End Try
        End Function

        Public Shared Function Deserialize(ByVal input As String, ByRef obj As Document) As Boolean
            Dim exception As Exception = Nothing
            Return Deserialize(input, obj, exception)
        End Function

        Public Shared Function Deserialize(ByVal input As String) As Document
            Dim reader As StringReader = Nothing
            Try 
                reader = New StringReader(input)
                Return CType(Serializer.Deserialize(XmlReader.Create(reader)),Document)
            Finally
                If (Not (reader) Is Nothing) Then
                    reader.Dispose
                End If
            End Try
        End Function

        Public Shared Function Deserialize(ByVal s As Stream) As Document
            Return CType(Serializer.Deserialize(s),Document)
        End Function

        Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            Try 
                SaveToFile(fileName)
                Return true
            Catch e As Exception
                exception = e
                Return false
            End Try
        End Function

        Public Overridable Sub SaveToFile(ByVal fileName As String)
            Dim streamWriter As StreamWriter = Nothing
            Try 
                Dim xmlString As String = Serialize
                Dim xmlFile As FileInfo = New FileInfo(fileName)
                streamWriter = xmlFile.CreateText
                streamWriter.WriteLine(xmlString)
                streamWriter.Flush
                streamWriter.Close
            Finally
                If (Not (streamWriter) Is Nothing) Then
                    streamWriter.Dispose
                End If
            End Try
        End Sub

        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As Document, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try 
                obj = LoadFromFile(fileName)
                Return true
            Catch ex As Exception
                exception = ex
                Return false
            End Try
        End Function

        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As Document) As Boolean
            Dim exception As Exception = Nothing
            Return LoadFromFile(fileName, obj, exception)
        End Function

        Public Shared Function LoadFromFile(ByVal fileName As String) As Document
            Dim file As FileStream = Nothing
            Dim sr As StreamReader = Nothing
            Try 
                file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                sr = New StreamReader(file)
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

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.001.02")>  _
    Public Class CustomerDirectDebitInitiationV02

        Private mgrpHdr As GroupHeaderSDD

        Private mpmtInf As System.Collections.Generic.List(Of PaymentInstructionInformationSDD)

        Public Property GrpHdr() As GroupHeaderSDD
            Get
                If (mgrpHdr Is Nothing) Then
                    mgrpHdr = New GroupHeaderSDD()
                End If
                Return mgrpHdr
            End Get
            Set
                mgrpHdr = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute("PmtInf")>  _
        Public Property PmtInf() As System.Collections.Generic.List(Of PaymentInstructionInformationSDD)
            Get
                If (mpmtInf Is Nothing) Then
                    mpmtInf = New System.Collections.Generic.List(Of PaymentInstructionInformationSDD)()
                End If
                Return mpmtInf
            End Get
            Set
                mpmtInf = value
            End Set
        End Property

        Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
            Get
                If (sSerializer Is Nothing) Then
                    sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(CustomerDirectDebitInitiationV02))
                End If
                Return sSerializer
            End Get
        End Property

        Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

        Public Overridable Function ShouldSerializeGrpHdr() As Boolean
            Return Not Object.Equals(mgrpHdr, Nothing)
        End Function

        Public Overridable Function Serialize() As String
            Dim reader As StreamReader = Nothing
            Dim ms As MemoryStream = Nothing
            Try 
                ms = New MemoryStream
                Dim xmlTextWriterSettings As XmlWriterSettings = New XmlWriterSettings
                Dim xmlTextWriter As XmlWriter = XmlWriter.Create(ms, xmlTextWriterSettings)
                Serializer.Serialize(xmlTextWriter, Me)
                ms.Seek(0, SeekOrigin.Begin)
                reader = New StreamReader(ms)
                Return reader.ReadToEnd
            Finally
                If (Not (reader) Is Nothing) Then
                    reader.Dispose
                End If
                If (Not (ms) Is Nothing) Then
                    ms.Dispose
                End If
            End Try
        End Function

        Public Shared Function Deserialize(ByVal input As String, ByRef obj As CustomerDirectDebitInitiationV02, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try 
                obj = Deserialize(input)
                Return true
            Catch ex As Exception
                exception = ex
                Return false
            End Try
        End Function

        Public Shared Function Deserialize(ByVal input As String, ByRef obj As CustomerDirectDebitInitiationV02) As Boolean
            Dim exception As Exception = Nothing
            Return Deserialize(input, obj, exception)
        End Function

        Public Shared Function Deserialize(ByVal input As String) As CustomerDirectDebitInitiationV02
            Dim reader As StringReader = Nothing
            Try 
                reader = New StringReader(input)
                Return CType(Serializer.Deserialize(XmlReader.Create(reader)),CustomerDirectDebitInitiationV02)
            Finally
                If (Not (reader) Is Nothing) Then
                    reader.Dispose
                End If
            End Try
        End Function

        Public Shared Function Deserialize(ByVal s As Stream) As CustomerDirectDebitInitiationV02
            Return CType(Serializer.Deserialize(s),CustomerDirectDebitInitiationV02)
        End Function

        Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            Try 
                SaveToFile(fileName)
                Return true
            Catch e As Exception
                exception = e
                Return false
            End Try
        End Function

        Public Overridable Sub SaveToFile(ByVal fileName As String)
            Dim streamWriter As StreamWriter = Nothing
            Try 
                Dim xmlString As String = Serialize
                Dim xmlFile As FileInfo = New FileInfo(fileName)
                streamWriter = xmlFile.CreateText
                streamWriter.WriteLine(xmlString)
                streamWriter.Flush
                streamWriter.Close
            Finally
                If (Not (streamWriter) Is Nothing) Then
                    streamWriter.Dispose
                End If
            End Try
        End Sub

        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CustomerDirectDebitInitiationV02, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try 
                obj = LoadFromFile(fileName)
                Return true
            Catch ex As Exception
                exception = ex
                Return false
            End Try
        End Function

        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CustomerDirectDebitInitiationV02) As Boolean
            Dim exception As Exception = Nothing
            Return LoadFromFile(fileName, obj, exception)
        End Function

        Public Shared Function LoadFromFile(ByVal fileName As String) As CustomerDirectDebitInitiationV02
            Dim file As FileStream = Nothing
            Dim sr As StreamReader = Nothing
            Try 
                file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                sr = New StreamReader(file)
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

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.008.001.02")>  _
    Public Class GroupHeaderSDD

        Private mmsgId As String

        Private mcreDtTm As Date

        Private mnbOfTxs As String

        Private mctrlSum As Decimal

        Private minitgPty As PartyIdentificationSEPA1

        Public Property MsgId() As String
            Get
                Return mmsgId
            End Get
            Set
                mmsgId = value
            End Set
        End Property

        Public Property CreDtTm() As Date
            Get
                Return mcreDtTm
            End Get
            Set
                mcreDtTm = value
            End Set
        End Property

        Public Property NbOfTxs() As String
            Get
                Return mnbOfTxs
            End Get
            Set
                mnbOfTxs = value
            End Set
        End Property

        Public Property CtrlSum() As Decimal
            Get
                Return mctrlSum
            End Get
            Set
                mctrlSum = value
            End Set
        End Property

        Public Property InitgPty() As PartyIdentificationSEPA1
            Get
                If (minitgPty Is Nothing) Then
                    minitgPty = New PartyIdentificationSEPA1()
                End If
                Return minitgPty
            End Get
            Set
                minitgPty = value
            End Set
        End Property

        Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
            Get
                If (sSerializer Is Nothing) Then
                    sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(GroupHeaderSDD))
                End If
                Return sSerializer
            End Get
        End Property

        Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

        Public Overridable Function ShouldSerializeInitgPty() As Boolean
            Return Not Object.Equals(minitgPty, Nothing)
        End Function

        Public Overridable Function ShouldSerializeMsgId() As Boolean
            Return Not String.IsNullOrEmpty(Me.MsgId)
        End Function

        Public Overridable Function ShouldSerializeNbOfTxs() As Boolean
            Return Not String.IsNullOrEmpty(Me.NbOfTxs)
        End Function

        Public Overridable Function Serialize() As String
            Dim reader As StreamReader = Nothing
            Dim ms As MemoryStream = Nothing
            Try 
                ms = New MemoryStream
                Dim xmlTextWriterSettings As XmlWriterSettings = New XmlWriterSettings
                Dim xmlTextWriter As XmlWriter = XmlWriter.Create(ms, xmlTextWriterSettings)
                Serializer.Serialize(xmlTextWriter, Me)
                ms.Seek(0, SeekOrigin.Begin)
                reader = New StreamReader(ms)
                Return reader.ReadToEnd
            Finally
                If (Not (reader) Is Nothing) Then
                    reader.Dispose
                End If
                If (Not (ms) Is Nothing) Then
                    ms.Dispose
                End If
            End Try
        End Function

        Public Shared Function Deserialize(ByVal input As String, ByRef obj As GroupHeaderSDD, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try 
                obj = Deserialize(input)
                Return true
            Catch ex As Exception
                exception = ex
                Return false
            End Try
        End Function

        Public Shared Function Deserialize(ByVal input As String, ByRef obj As GroupHeaderSDD) As Boolean
            Dim exception As Exception = Nothing
            Return Deserialize(input, obj, exception)
        End Function

        Public Shared Function Deserialize(ByVal input As String) As GroupHeaderSDD
            Dim reader As StringReader = Nothing
            Try 
                reader = New StringReader(input)
                Return CType(Serializer.Deserialize(XmlReader.Create(reader)),GroupHeaderSDD)
            Finally
                If (Not (reader) Is Nothing) Then
                    reader.Dispose
                End If
            End Try
        End Function

        Public Shared Function Deserialize(ByVal s As Stream) As GroupHeaderSDD
            Return CType(Serializer.Deserialize(s),GroupHeaderSDD)
        End Function

        Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            Try 
                SaveToFile(fileName)
                Return true
            Catch e As Exception
                exception = e
                Return false
            End Try
        End Function

        Public Overridable Sub SaveToFile(ByVal fileName As String)
            Dim streamWriter As StreamWriter = Nothing
            Try 
                Dim xmlString As String = Serialize
                Dim xmlFile As FileInfo = New FileInfo(fileName)
                streamWriter = xmlFile.CreateText
                streamWriter.WriteLine(xmlString)
                streamWriter.Flush
                streamWriter.Close
            Finally
                If (Not (streamWriter) Is Nothing) Then
                    streamWriter.Dispose
                End If
            End Try
        End Sub

        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As GroupHeaderSDD, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try 
                obj = LoadFromFile(fileName)
                Return true
            Catch ex As Exception
                exception = ex
                Return false
            End Try
        End Function

        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As GroupHeaderSDD) As Boolean
            Dim exception As Exception = Nothing
            Return LoadFromFile(fileName, obj, exception)
        End Function

        Public Shared Function LoadFromFile(ByVal fileName As String) As GroupHeaderSDD
            Dim file As FileStream = Nothing
            Dim sr As StreamReader = Nothing
            Try 
                file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                sr = New StreamReader(file)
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

End Namespace
