' Describes a party by name, postal address and identification inside a pain.001.001.03 message,
' and serializes itself with a cached XmlSerializer. The name is written only when it is
' non-empty, while the address and identification are written whenever their objects exist. Both
' of those getters create an empty object on first read, so reading PstlAdr or Id is enough to add
' those elements. Serialize builds the string that SaveToFile writes, LoadFromFile feeds file text
' to Deserialize, and the Boolean overloads report failures through ByRef arguments.
Imports System
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

Namespace SEPA.Ueberweisung

    <Serializable()>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0")>
    <System.Diagnostics.DebuggerStepThrough()>
    <System.ComponentModel.DesignerCategoryAttribute("code")>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")>
    Public Class PartyIdentificationSEPA2

#Region "Properties"
        ''' <summary>
        ''' The name is kept as given. For serialization an empty string counts the same as Nothing.
        ''' </summary>
        Private mnm As String

        ''' <summary>
        ''' Starts as Nothing, so a party with no address produces no PstlAdr element until
        ''' something touches the property.
        ''' </summary>
        Private mpstlAdr As PostalAddressSEPA

        Private mid As PartySEPAChoice

        ''' <summary>
        ''' One serializer per class, shared by all instances and built lazily by Serializer.
        ''' </summary>
        Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

        Public Property Nm As String
            Get
                Return mnm
            End Get
            Set
                Me.mnm = value
            End Set
        End Property

        Public Property PstlAdr As PostalAddressSEPA
            Get
                If Me.mpstlAdr Is Nothing Then
                    ' The first read creates an empty address, which turns ShouldSerializePstlAdr
                    ' to True. Even with every address field unset, a PstlAdr element is then
                    ' written.
                    Me.mpstlAdr = New PostalAddressSEPA()
                End If

                Return mpstlAdr
            End Get
            Set
                Me.mpstlAdr = value
            End Set
        End Property

        Public Property Id As PartySEPAChoice
            Get
                If Me.mid Is Nothing Then
                    ' Same lazy pattern as PstlAdr: reading Id on a fresh party adds an Id element
                    ' to the output.
                    Me.mid = New PartySEPAChoice()
                End If

                Return mid
            End Get
            Set
                ' Setting Nothing removes the element again until the next read recreates it.
                Me.mid = value
            End Set
        End Property
#End Region

#Region "Serialize/Deserialize"

        Private Shared ReadOnly Property Serializer As System.Xml.Serialization.XmlSerializer
            Get
                If sSerializer Is Nothing Then
                    ' Created only on the first call and then reused by Serialize and every
                    ' Deserialize overload of this class.
                    sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(PartyIdentificationSEPA2))
                End If

                Return sSerializer
            End Get
        End Property

        Public Overridable Function ShouldSerializePstlAdr() As Boolean
            ' Object.Equals with Nothing as its second argument is True only for a Nothing field,
            ' so this tests whether the address object exists, not whether it is filled.
            Return Not Equals(Me.mpstlAdr, Nothing)
        End Function

        Public Overridable Function ShouldSerializeId() As Boolean
            Return Not Equals(Me.mid, Nothing)
        End Function

        Public Overridable Function ShouldSerializeNm() As Boolean
            ' Unlike the object checks above, this one tests the value. Nm = "" leaves the name
            ' out, while Nm = "A" writes it.
            Return Not String.IsNullOrEmpty(Nm)
        End Function

        ''' <summary>
        ''' Serilizes current PartyIdentificationSEPA2 to a string
        ''' </summary>
        ''' <returns>XMl string</returns>
        Public Overridable Function Serialize() As String
            Dim stringReader As StreamReader = Nothing
            Dim memoryStream As MemoryStream = Nothing
            Try
                memoryStream = New MemoryStream()
                Dim xmlWriterSettings As New XmlWriterSettings()
                ' Default writer settings: an XML declaration, no indentation, and UTF-8 output
                ' with a byte order mark.
                Dim xmlWriter As XmlWriter = XmlWriter.Create(memoryStream, xmlWriterSettings)
                Serializer.Serialize(xmlWriter, Me)
                ' Writing leaves the position at the end; without rewinding, the reader would
                ' return an empty string.
                memoryStream.Seek(0, SeekOrigin.Begin)
                stringReader = New StreamReader(memoryStream)
                ' The byte order mark is used to detect the encoding and does not appear in the
                ' returned string.
                Return stringReader.ReadToEnd()
            Finally
                If stringReader IsNot Nothing Then
                    stringReader.Dispose()
                End If

                If memoryStream IsNot Nothing Then
                    memoryStream.Dispose()
                End If
            End Try
        End Function


        ''' <summary>
        ''' Deserializes workflow markup into an PartyIdentificationSEPA2 object
        ''' </summary>
        ''' <param name="input">string workflow markup to deserialize</param>
        ''' <param name="obj">Output PartyIdentificationSEPA2 object</param>
        ''' <param name="exception">output Exception value if deserialize failed</param>
        ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As PartyIdentificationSEPA2, ByRef exception As Exception) As Boolean
            exception = Nothing
            ' Outputs are reset first, so failure always leaves obj as Nothing and success leaves
            ' exception as Nothing.
            obj = Nothing

            Try
                obj = Deserialize(input)
                Return True
            Catch ex As Exception
                ' Every exception is captured, including malformed XML, a wrong root element or a
                ' Nothing input.
                exception = ex
                Return False
            End Try
        End Function

        Public Shared Function Deserialize(ByVal input As String, ByRef obj As PartyIdentificationSEPA2) As Boolean
            ' Convenience form that keeps only the success flag and drops the exception.
            Dim exception As Exception = Nothing
            Return Deserialize(input, obj, exception)
        End Function

        Public Shared Function Deserialize(ByVal input As String) As PartyIdentificationSEPA2
            Dim stringReader As StringReader = Nothing
            Try
                stringReader = New StringReader(input)
                ' The root element must match what this serializer writes; otherwise Deserialize
                ' throws, and the Boolean overloads turn that into False.
                Return (CType(Serializer.Deserialize(System.Xml.XmlReader.Create(stringReader)), PartyIdentificationSEPA2))
            Finally
                If stringReader IsNot Nothing Then
                    stringReader.Dispose()
                End If
            End Try
        End Function


        Public Shared Function Deserialize(ByVal s As Stream) As PartyIdentificationSEPA2
            ' Reads from the stream's current position and leaves the stream open; closing it is
            ' the caller's job.
            Return CType(Serializer.Deserialize(s), PartyIdentificationSEPA2)
        End Function

        ''' <summary>
        ''' Serializes current PartyIdentificationSEPA2 object into file
        ''' </summary>
        ''' <param name="fileName">full path of outupt xml file</param>
        ''' <param name="exception">output Exception value if deserialize failed</param>
        ''' <returns>True if can serialize and save into file; otherwise, false</returns>
        Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
            exception = Nothing

            Try
                ' Exceptions from serialization or file access both end up in exception, with a
                ' False result.
                SaveToFile(fileName)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function

        Public Overridable Sub SaveToFile(ByVal fileName As String)
            Dim streamWriter As StreamWriter = Nothing
            Try
                ' Serialization happens before the file is opened, so a failure leaves an existing
                ' file untouched.
                Dim xmlString As String = Serialize()
                Dim xmlFile As FileInfo = New FileInfo(fileName)
                ' CreateText replaces any existing file of that name and writes UTF-8 text.
                streamWriter = xmlFile.CreateText()
                streamWriter.WriteLine(xmlString)
                ' Close flushes the text to disk, and the Dispose in Finally releases the file if
                ' an exception skipped this line.
                streamWriter.Close()
            Finally
                If streamWriter IsNot Nothing Then
                    streamWriter.Dispose()
                End If
            End Try
        End Sub

        ''' <summary>
        ''' Creates an object from a file. Returns true if you pass a valid file path.
        ''' </summary>
        ''' <param name="fileName">full path of outupt xml file</param>
        ''' <param name="obj">Output PartyIdentificationSEPA2 object</param>
        ''' <param name="exception">output Exception value if deserialize failed</param>
        ''' <returns>True if can load the file; otherwise, false</returns>
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As PartyIdentificationSEPA2, ByRef exception As Exception) As Boolean
            exception = Nothing
            ' obj is reset before loading, so after a False result it is Nothing rather than an
            ' earlier value.
            obj = Nothing
            Try
                obj = LoadFromFile(fileName)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function

        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As PartyIdentificationSEPA2) As Boolean
            Dim exception As Exception = Nothing
            Return LoadFromFile(fileName, obj, exception)
        End Function

        Public Shared Function LoadFromFile(ByVal fileName As String) As PartyIdentificationSEPA2
            Dim file As FileStream = Nothing
            Dim sr As StreamReader = Nothing
            Try
                ' FileMode.Open throws when the file is missing, and FileAccess.Read lets
                ' read-only files load.
                file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                sr = New StreamReader(file)
                ' The entire file is read into a string and both streams are closed before
                ' parsing, so the file is never held open during deserialization.
                Dim xmlFileContent As String = sr.ReadToEnd()
                sr.Close()
                file.Close()

                ' Delegates to the string overload, so file content must have the same root
                ' element that Serialize writes.
                Return Deserialize(xmlFileContent)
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
End Namespace
