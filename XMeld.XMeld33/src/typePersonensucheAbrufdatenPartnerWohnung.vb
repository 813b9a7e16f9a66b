''' <summary>
''' Maps to the XML type "type.Personensuche.Abrufdaten.Partner.Wohnung" in the xmeld33 namespace,
''' so renaming the class does not change the wire name.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.Personensuche.Abrufdaten.Partner.Wohnung", [Namespace]:="http://www.osci.de/xmeld33")> _
Public Class typePersonensucheAbrufdatenPartnerWohnung
    ''' <summary>
    ''' Holds the address child; the constructor fills it with a new instance, so it is Nothing only
    ''' if a caller assigns Nothing through the anschrift setter.
    ''' </summary>
    Private manschrift As typePersonensucheAbrufdatenAnschriftMelderecht

    Private mstatusderwohnung As CodeWohnungsstatus

    Private martderwohnung As CodeWohnungsart

    ''' <summary>
    ''' One serializer shared by every instance and every call of Serialize, Deserialize, SaveToFile
    ''' and LoadFromFile; it stays Nothing until the Serializer property first builds it.
    ''' </summary>
    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

    Public Sub New()
        MyBase.New()
        ' Each child object is created up front, so callers can set nested values at once without
        ' checking for Nothing. XmlSerializer also runs this parameterless constructor when it
        ' deserializes, so a child whose element is absent from the input keeps this fresh default
        ' instead of being Nothing.
        Me.martderwohnung = New CodeWohnungsart()
        Me.mstatusderwohnung = New CodeWohnungsstatus()
        Me.manschrift = New typePersonensucheAbrufdatenAnschriftMelderecht()
    End Sub

    ''' <summary>
    ''' With no XmlElement attribute, XmlSerializer names the element after the property, here
    ''' anschrift; renaming the property changes the XML.
    ''' </summary>
    Public Property anschrift() As typePersonensucheAbrufdatenAnschriftMelderecht
        Get
            Return Me.manschrift
        End Get
        Set(ByVal value As typePersonensucheAbrufdatenAnschriftMelderecht)
            Me.manschrift = value
        End Set
    End Property

    Public Property statusderwohnung() As CodeWohnungsstatus
        Get
            Return Me.mstatusderwohnung
        End Get
        Set(ByVal value As CodeWohnungsstatus)
            Me.mstatusderwohnung = value
        End Set
    End Property

    Public Property artderwohnung() As CodeWohnungsart
        Get
            Return Me.martderwohnung
        End Get
        Set(ByVal value As CodeWohnungsart)
            Me.martderwohnung = value
        End Set
    End Property

    Private Shared ReadOnly Property Serializer As System.Xml.Serialization.XmlSerializer
        Get
            ' Building an XmlSerializer is costly, so it is created on first use and then reused.
            If (sSerializer Is Nothing) Then
                sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typePersonensucheAbrufdatenPartnerWohnung))
            End If
            Return sSerializer
        End Get
    End Property

    ''' <summary>
    ''' Serializes current typePersonensucheAbrufdatenPartnerWohnung object into an XML document
    ''' </summary>
    ''' <param name="encoding">The encoding to use</param>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize(ByVal encoding As System.Text.Encoding) As String
        Dim sr As System.IO.StreamReader = Nothing
        Dim ms As System.IO.MemoryStream = Nothing
        Try
            ms = New System.IO.MemoryStream()
            ' The writer settings carry the caller's encoding, so the XML declaration written into
            ' the stream names that encoding.
            Dim xws As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
            xws.Encoding = encoding
            Dim xw As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, xws)
            Serializer.Serialize(xw, Me)
            ' The writer has just left the stream position at the end; without rewinding,
            ' ReadToEnd would return an empty string.
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            ' The bytes are read back with the same encoding they were written in. For example,
            ' Serialize() passes UTF-8, so both the declaration and the decoding use UTF-8.
            sr = New System.IO.StreamReader(ms, encoding)
            Return sr.ReadToEnd
        Finally
            ' The Finally block runs whether serialization succeeds or throws, so both the reader
            ' and the memory stream are released either way.
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
            If (Not (ms) Is Nothing) Then
                ms.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Serializes current typePersonensucheAbrufdatenPartnerWohnung object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        ' UTF-8 is the default encoding for the string form and for SaveToFile and LoadFromFile.
        Return Me.Serialize(System.Text.Encoding.UTF8)
    End Function

    ''' <summary>
    ''' Deserializes workflow markup into an typePersonensucheAbrufdatenPartnerWohnung object
    ''' </summary>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output typePersonensucheAbrufdatenPartnerWohnung object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typePersonensucheAbrufdatenPartnerWohnung, ByRef exception As System.Exception) As Boolean
        ' Both outputs are reset first, so a failed call leaves obj as Nothing and exception
        ' holding the cause; no exception leaves this method.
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
    ''' The exception is discarded here; the caller learns about a failure only from the False
    ''' result and obj being Nothing.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typePersonensucheAbrufdatenPartnerWohnung) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(ByVal input As String) As typePersonensucheAbrufdatenPartnerWohnung
        Dim sr As System.IO.StringReader = Nothing
        Try
            sr = New System.IO.StringReader(input)
            ' The serializer throws if the root element does not match this type's XML name, and
            ' the ByRef overloads turn that into a False result.
            Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(sr)), typePersonensucheAbrufdatenPartnerWohnung)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As typePersonensucheAbrufdatenPartnerWohnung
        ' The stream is read from its current position, and this method does not dispose it; the
        ' caller keeps ownership of s.
        Return CType(Serializer.Deserialize(s), typePersonensucheAbrufdatenPartnerWohnung)
    End Function

    ''' <summary>
    ''' Serializes current typePersonensucheAbrufdatenPartnerWohnung object into file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
        ' Uses the same pattern as Deserialize: the exception is cleared first, and any failure
        ' becomes False with the cause in exception.
        exception = Nothing
        Try
            Me.SaveToFile(fileName, encoding)
            Return True
        Catch e As System.Exception
            exception = e
            Return False
        End Try
    End Function

    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        Return Me.SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
    End Function

    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Me.SaveToFile(fileName, System.Text.Encoding.UTF8)
    End Sub

    Public Overridable Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
        Dim sw As System.IO.StreamWriter = Nothing
        Try
            ' The XML is built before the file is opened, so a serialization error throws before
            ' the file is created or truncated.
            Dim xmlString As String = Me.Serialize(encoding)
            ' Passing False for append overwrites an existing file. The same encoding is used for
            ' the file and for the XML declaration, so the two agree.
            sw = New System.IO.StreamWriter(fileName, False, encoding)
            ' WriteLine puts a line terminator after the XML text.
            sw.WriteLine(xmlString)
            sw.Close()
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Deserializes xml markup from file into an typePersonensucheAbrufdatenPartnerWohnung object
    ''' </summary>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="obj">Output typePersonensucheAbrufdatenPartnerWohnung object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As typePersonensucheAbrufdatenPartnerWohnung, ByRef exception As System.Exception) As Boolean
        ' The outputs are reset before the load, so on failure obj is Nothing and exception tells
        ' whether opening, reading or parsing failed.
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName, encoding)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typePersonensucheAbrufdatenPartnerWohnung, ByRef exception As System.Exception) As Boolean
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typePersonensucheAbrufdatenPartnerWohnung) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As typePersonensucheAbrufdatenPartnerWohnung
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As typePersonensucheAbrufdatenPartnerWohnung
        Dim fs As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            ' FileMode.Open requires the file to exist, and opening fails otherwise. It is opened
            ' for reading only.
            fs = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(fs, encoding)
            ' The bytes are decoded with the given encoding before any XML parsing, and the
            ' resulting string then goes through Deserialize(String).
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            Return Deserialize(xmlString)
        Finally
            If (Not (fs) Is Nothing) Then
                fs.Dispose()
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function
End Class
