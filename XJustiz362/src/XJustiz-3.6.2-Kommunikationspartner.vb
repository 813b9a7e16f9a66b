' Maps the XJustiz type Type.GDS.Kommunikationspartner to objects and back with XmlSerializer: an
' outer class holds a routing string and two choice members, and each choice class holds a single
' Item whose runtime type decides which XML element is written. Each of the three classes carries
' the same helpers: a shared serializer built on first use, Serialize to an indented string,
' Deserialize from a string or a stream, and SaveToFile/LoadFromFile, which go through the string
' forms. The Boolean overloads catch every exception and hand it back through a ByRef parameter
' instead of throwing. The ShouldSerialize methods let the serializer leave unset members out.
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

''' <summary>
''' Public properties are written in the order they are declared here. A choice member has no
''' XmlElement attribute, so it is written as a wrapper element of its own name around the chosen
''' element, for example auswahl_kommunikationspartner around gericht.
''' </summary>
<Serializable(), System.ComponentModel.DesignerCategory("code"), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xjustiz.de", TypeName:="Type.GDS.Kommunikationspartner")>
Public Class TypeGDSKommunikationspartner

    ''' <summary>
    ''' Which kind of partner is meant. Nothing leaves the element out; see
    ''' ShouldSerializeauswahl_kommunikationspartner.
    ''' </summary>
    Private mauswahl_kommunikationspartner As TypeGDSKommunikationspartnerAuswahl_kommunikationspartner

    ''' <summary>
    ''' Plain routing text. An empty string is treated like Nothing when writing.
    ''' </summary>
    Private mroutingInformationAusSafeverzeichnis As String

    ''' <summary>
    ''' Optional pointer to base data, either an instance number or a role number reference.
    ''' </summary>
    Private mauswahl_verweisGrunddaten As TypeGDSKommunikationspartnerAuswahl_verweisGrunddaten

    ''' <summary>
    ''' Plain get/set with no checks. Any object, or Nothing, is stored as given.
    ''' </summary>
    Public Property auswahl_kommunikationspartner() As TypeGDSKommunikationspartnerAuswahl_kommunikationspartner
        Get
            Return mauswahl_kommunikationspartner
        End Get
        Set
            mauswahl_kommunikationspartner = Value
        End Set
    End Property

    Public Property routingInformationAusSafeverzeichnis() As String
        Get
            Return mroutingInformationAusSafeverzeichnis
        End Get
        Set
            mroutingInformationAusSafeverzeichnis = Value
        End Set
    End Property

    Public Property auswahl_verweisGrunddaten() As TypeGDSKommunikationspartnerAuswahl_verweisGrunddaten
        Get
            Return mauswahl_verweisGrunddaten
        End Get
        Set
            mauswahl_verweisGrunddaten = Value
        End Set
    End Property

#Region "Serialization"

    ''' <summary>
    ''' Shared by every instance of this class and created only once, because building an
    ''' XmlSerializer reflects over the whole type graph, including both choice classes.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer

    ''' <summary>
    '''     XmlSerializer instance for XML serialization
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            ' Lazy creation on first access. Later calls return the cached instance.
            If _serializerXml Is Nothing Then
                ' The serializer for the outer type also covers the nested choice types, so
                ' Serialize here writes the chosen elements without calling their own Serialize
                ' methods.
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeGDSKommunikationspartner))
            End If
            Return _serializerXml
        End Get
    End Property

#Region "Serialize/Deserialize"

    ''' <summary>
    ''' XmlSerializer looks up ShouldSerialize plus the property name by convention and skips the
    ''' member when it returns False. For a reference value this is False only when the field is
    ''' Nothing.
    ''' </summary>
    Public Overridable Function ShouldSerializeauswahl_kommunikationspartner() As Boolean
        Return Not Object.Equals(Me.mauswahl_kommunikationspartner, Nothing)
    End Function
    Public Overridable Function ShouldSerializeauswahl_verweisGrunddaten() As Boolean
        Return Not Object.Equals(Me.mauswahl_verweisGrunddaten, Nothing)
    End Function
    ''' <summary>
    ''' Unlike the two choice members, an empty string also returns False. Setting "" therefore
    ''' writes no element, and reading the result back gives Nothing, not "".
    ''' </summary>
    Public Overridable Function ShouldSerializeroutingInformationAusSafeverzeichnis() As Boolean
        Return Not (String.IsNullOrEmpty(routingInformationAusSafeverzeichnis))
    End Function

    ''' <summary>
    ''' Serialiseert Me naar een XML document.
    ''' </summary>
    Public Overridable Function Serialize() As String

        ' Both readers are declared outside the Try so the Finally block can dispose whichever of
        ' them was created before a failure.
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ms = New MemoryStream()
            ' Two-space indent, with each attribute on its own line. This affects only the text
            ' layout, not the content the deserializer reads.
            Dim writerSettings As New XmlWriterSettings With {
                .Indent = True,
                .IndentChars = "  ",
                .NewLineOnAttributes = True
            }
            Dim writer = XmlWriter.Create(ms, writerSettings)
            ' Writes the XML into the memory stream. The stream stays open because the text is
            ' read back from it below.
            SerializerXml.Serialize(writer, Me)
            ' Rewinds to the start. Without this, the reader would begin at the end of the written
            ' bytes and return an empty string.
            ms.Seek(0, SeekOrigin.Begin)
            sr = New StreamReader(ms)
            ' Assigning to the function name sets the return value, which the Finally block leaves
            ' unchanged.
            Serialize = sr.ReadToEnd
        Finally
            If (Not sr Is Nothing) Then
                sr.Dispose()
            End If
            If (Not ms Is Nothing) Then
                ms.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Deserialiseert Me van een XML document.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSKommunikationspartner, ByRef exception As Exception) As Boolean
        ' Both ByRef outputs are reset first, so after a failure the caller sees obj = Nothing
        ' together with the caught exception.
        exception = Nothing
        obj = Nothing
        Try
            ' Calls the String overload. Any parse or type error it throws lands in the Catch
            ' below.
            obj = Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same as the three-argument form, but the exception is dropped: the caller learns only True
    ''' or False.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSKommunikationspartner) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Throws on malformed XML or a root element the serializer does not expect. Callers that want
    ''' a Boolean use the overloads above.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As TypeGDSKommunikationspartner

        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            ' The XmlReader wraps the StringReader. Only the StringReader is disposed in the
            ' Finally block.
            Deserialize = CType(SerializerXml.Deserialize(XmlReader.Create(sr)), TypeGDSKommunikationspartner)
        Finally
            If (Not sr Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Deserialiseert Me van een XML stream.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As TypeGDSKommunikationspartner
        ' Reads from the caller's stream at its current position and does not dispose it, so the
        ' caller keeps ownership of the stream.
        Return CType(SerializerXml.Deserialize(s), TypeGDSKommunikationspartner)
    End Function

    ''' <summary>
    ''' Schrijft Me als XML naar een bestand.
    ''' </summary>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        ' Reset so that True always comes with exception = Nothing.
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds the whole XML text in memory first, so a serialization error is thrown before the
    ''' file is touched.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)

        Dim sw As StreamWriter = Nothing
        Try
            Dim xmlString = Serialize()
            Dim fi = New FileInfo(fileName)
            ' FileInfo.CreateText creates the file, or truncates an existing one, and writes UTF-8
            ' text.
            sw = fi.CreateText()
            ' WriteLine adds a line break after the XML, so the file ends with one extra newline.
            sw.WriteLine(xmlString)
            sw.Close()
        Finally
            If (Not sw Is Nothing) Then
                sw.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Laad Me als XML van een bestand.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSKommunikationspartner, ByRef exception As Exception) As Boolean
        ' Mirrors the Deserialize wrapper: a missing file or bad content returns False, with obj =
        ' Nothing and the exception filled in.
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

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSKommunikationspartner) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Reads the whole file as text and then parses it through Deserialize(String), so both loading
    ''' paths share the same XmlReader setup.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeGDSKommunikationspartner
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' FileMode.Open throws FileNotFoundException when the file does not exist. Nothing is
            ' created here.
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim xmlText = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            ' Parsing happens after both readers are closed, so the file is no longer held open
            ' while the XML is processed.
            LoadFromFile = Deserialize(xmlText)
        Finally
            If (Not fs Is Nothing) Then
                fs.Dispose()
            End If
            If (Not sr Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

#End Region
#End Region

End Class
    ''' <summary>
    ''' The choice of communication partner. Only one element from the list on Item can appear, and
    ''' its name follows the runtime type of the stored value.
    ''' </summary>
    <Serializable(), System.ComponentModel.DesignerCategory("code"), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.xjustiz.de")>
Public Class TypeGDSKommunikationspartnerAuswahl_kommunikationspartner

        Private _shouldSerializeItem As Boolean

        ''' <summary>
        ''' The serializer picks the element name from the value's type. A CodeGDSGerichteTyp3 is
        ''' written as gericht, and a String such as "abc" as sonstige with that text. When reading,
        ''' the element name picks the type to create. A value of a type not listed here makes
        ''' serialization throw.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("finanzbehoerde", GetType(CodeGDSFinanzbehoerdenTyp3)), System.Xml.Serialization.XmlElementAttribute("gericht", GetType(CodeGDSGerichteTyp3)), System.Xml.Serialization.XmlElementAttribute("polizeibehoerde", GetType(CodeGDSPolizeibehoerdenTyp3)), System.Xml.Serialization.XmlElementAttribute("rvTraeger", GetType(CodeGDSRVTraeger)), System.Xml.Serialization.XmlElementAttribute("sonstige", GetType(String))>
        Public Property Item() As Object
            Get
                Return Me.mitem
            End Get
            Set


            ' The value is stored as given. Whether it is written depends on ShouldSerializeItem,
            ' which checks this value.
            Me.mitem = Value
            Me._shouldSerializeItem = True

            End Set
        End Property

        ''' <summary>
        ''' Holds the single chosen value as Object, because the five possible element types share
        ''' no common base type.
        ''' </summary>
        Private mitem As Object

#Region "Serialization"

    ''' <summary>
    ''' Separate cache from the outer class, used only when this choice is serialized on its own.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer

    ''' <summary>
    '''     XmlSerializer instance for XML serialization
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            ' Built on first use only, then reused by every Serialize and Deserialize call of this
            ' class.
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeGDSKommunikationspartnerAuswahl_kommunikationspartner))
            End If
            Return _serializerXml
        End Get
    End Property

#Region "Serialize/Deserialize"

    ''' <summary>
    ''' False only when no value was set, in which case the choice is written as an empty element.
    ''' </summary>
    Public Overridable Function ShouldSerializeItem() As Boolean
            Return Not Object.Equals(Me.mitem, Nothing)
        End Function

    ''' <summary>
    ''' Serialiseert Me naar een XML document.
    ''' </summary>
    Public Overridable Function Serialize() As String

        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ms = New MemoryStream()
            Dim writerSettings As New XmlWriterSettings With {
                .Indent = True,
                .IndentChars = "  ",
                .NewLineOnAttributes = True
            }
            ' Same writer settings as the outer class, so a choice written on its own uses the
            ' same layout.
            Dim writer = XmlWriter.Create(ms, writerSettings)
            SerializerXml.Serialize(writer, Me)
            ms.Seek(0, SeekOrigin.Begin)
            sr = New StreamReader(ms)
            Serialize = sr.ReadToEnd
        Finally
            If (Not sr Is Nothing) Then
                sr.Dispose()
            End If
            If (Not ms Is Nothing) Then
                ms.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Deserialiseert Me van een XML document.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSKommunikationspartnerAuswahl_kommunikationspartner, ByRef exception As Exception) As Boolean
        ' Clears both outputs before trying, so a failed parse never leaves an earlier object in
        ' obj.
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
    ''' Convenience form that only reports success or failure.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSKommunikationspartnerAuswahl_kommunikationspartner) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' The root element must match what this class's serializer expects. Otherwise the call throws
    ''' and nothing is returned.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As TypeGDSKommunikationspartnerAuswahl_kommunikationspartner

        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            Deserialize = CType(SerializerXml.Deserialize(XmlReader.Create(sr)), TypeGDSKommunikationspartnerAuswahl_kommunikationspartner)
        Finally
            If (Not sr Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Deserialiseert Me van een XML stream.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As TypeGDSKommunikationspartnerAuswahl_kommunikationspartner
        ' The caller's stream is read from its current position and is left open.
        Return CType(SerializerXml.Deserialize(s), TypeGDSKommunikationspartnerAuswahl_kommunikationspartner)
    End Function

    ''' <summary>
    ''' Schrijft Me als XML naar een bestand.
    ''' </summary>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Overwrites fileName with the XML of this choice alone, without the outer element.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)

        Dim sw As StreamWriter = Nothing
        Try
            ' Serializes completely before the file is created, so a failure here leaves any
            ' existing file untouched.
            Dim xmlString = Serialize()
            Dim fi = New FileInfo(fileName)
            sw = fi.CreateText()
            sw.WriteLine(xmlString)
            sw.Close()
        Finally
            If (Not sw Is Nothing) Then
                sw.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Laad Me als XML van een bestand.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSKommunikationspartnerAuswahl_kommunikationspartner, ByRef exception As Exception) As Boolean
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

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSKommunikationspartnerAuswahl_kommunikationspartner) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Text is read into memory first, then handed to Deserialize(String).
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeGDSKommunikationspartnerAuswahl_kommunikationspartner
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim xmlText = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            LoadFromFile = Deserialize(xmlText)
        Finally
            If (Not fs Is Nothing) Then
                fs.Dispose()
            End If
            If (Not sr Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

#End Region
#End Region

End Class

    ''' <summary>
    ''' The optional reference to base data, holding either an instance number as text or a role
    ''' number object.
    ''' </summary>
    <Serializable(), System.ComponentModel.DesignerCategory("code"), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.xjustiz.de")>
Public Class TypeGDSKommunikationspartnerAuswahl_verweisGrunddaten

        Private _shouldSerializeItem As Boolean

        ''' <summary>
        ''' A String value is written as ref.instanznummer and a TypeGDSRefRollennummer as
        ''' ref.rollennummer. For example, "1" gives a ref.instanznummer element containing 1.
        ''' Reading reverses this mapping by element name.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("ref.instanznummer", GetType(String)), System.Xml.Serialization.XmlElementAttribute("ref.rollennummer", GetType(TypeGDSRefRollennummer))>
        Public Property Item() As Object
            Get
                Return Me.mitem
            End Get
            Set


            ' Stored as given. Whether the value is written is decided only by
            ' ShouldSerializeItem, which checks this field.
            Me.mitem = Value
            Me._shouldSerializeItem = True

            End Set
        End Property

        Private mitem As Object

#Region "Serialization"

    ''' <summary>
    ''' This class's own cached serializer, independent of the two other classes' caches.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer

    ''' <summary>
    '''     XmlSerializer instance for XML serialization
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeGDSKommunikationspartnerAuswahl_verweisGrunddaten))
            End If
            Return _serializerXml
        End Get
    End Property

#Region "Serialize/Deserialize"

    ''' <summary>
    ''' Compares the stored value with Nothing. An empty string still counts as set here and is
    ''' written as an empty ref.instanznummer element.
    ''' </summary>
    Public Overridable Function ShouldSerializeItem() As Boolean
            Return Not Object.Equals(Me.mitem, Nothing)
        End Function

    ''' <summary>
    ''' Serialiseert Me naar een XML document.
    ''' </summary>
    Public Overridable Function Serialize() As String

        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ms = New MemoryStream()
            Dim writerSettings As New XmlWriterSettings With {
                .Indent = True,
                .IndentChars = "  ",
                .NewLineOnAttributes = True
            }
            ' The output goes to the memory stream, which is then rewound and read back as text,
            ' as in the other two classes.
            Dim writer = XmlWriter.Create(ms, writerSettings)
            SerializerXml.Serialize(writer, Me)
            ms.Seek(0, SeekOrigin.Begin)
            sr = New StreamReader(ms)
            Serialize = sr.ReadToEnd
        Finally
            If (Not sr Is Nothing) Then
                sr.Dispose()
            End If
            If (Not ms Is Nothing) Then
                ms.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Deserialiseert Me van een XML document.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSKommunikationspartnerAuswahl_verweisGrunddaten, ByRef exception As Exception) As Boolean
        ' Both outputs are reset at the start, so a caught exception always comes with obj =
        ' Nothing.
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

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSKommunikationspartnerAuswahl_verweisGrunddaten) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(ByVal input As String) As TypeGDSKommunikationspartnerAuswahl_verweisGrunddaten

        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            Deserialize = CType(SerializerXml.Deserialize(XmlReader.Create(sr)), TypeGDSKommunikationspartnerAuswahl_verweisGrunddaten)
        Finally
            If (Not sr Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Deserialiseert Me van een XML stream.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As TypeGDSKommunikationspartnerAuswahl_verweisGrunddaten
        ' Leaves the stream open. Disposing it stays the caller's job.
        Return CType(SerializerXml.Deserialize(s), TypeGDSKommunikationspartnerAuswahl_verweisGrunddaten)
    End Function

    ''' <summary>
    ''' Schrijft Me als XML naar een bestand.
    ''' </summary>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Creates or replaces the file. An exception propagates to the caller unless the Boolean
    ''' overload is used.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)

        Dim sw As StreamWriter = Nothing
        Try
            Dim xmlString = Serialize()
            Dim fi = New FileInfo(fileName)
            sw = fi.CreateText()
            sw.WriteLine(xmlString)
            sw.Close()
        Finally
            If (Not sw Is Nothing) Then
                sw.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Laad Me als XML van een bestand.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSKommunikationspartnerAuswahl_verweisGrunddaten, ByRef exception As Exception) As Boolean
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

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSKommunikationspartnerAuswahl_verweisGrunddaten) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' The FileStream opens for reading only. Both the FileStream and the StreamReader are disposed
    ''' in the Finally block, including after a failure.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeGDSKommunikationspartnerAuswahl_verweisGrunddaten
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim xmlText = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            ' The file text goes through the same string parsing as Deserialize(String), so both
            ' loading paths accept the same input.
            LoadFromFile = Deserialize(xmlText)
        Finally
            If (Not fs Is Nothing) Then
                fs.Dispose()
            End If
            If (Not sr Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

#End Region
#End Region

End Class
