' Maps the identification of a message (UUID, message type code and creation time) to XML through
' one base class and three derived classes. The derived classes add no data; each differs only in
' the XML type name and namespace it is mapped to. Every class keeps its own XmlSerializer, built
' on first use, and repeats the same string, stream and file helpers. The derived classes hide the
' base helpers with Shadows or Overloads, so each helper returns its own type. The XmlInclude
' attributes on the base class let the base serializer read and write any of the three derived
' types, marking them with xsi:type. The creation time is written only after it has been assigned,
' which a flag tracks because a DateTime can never be Nothing.
Imports System.Xml.Serialization
Imports System.IO
Imports System.Xml

''' <summary>
''' Nachrichtendaten
''' </summary>
<Serializable(), _
    System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
    System.ComponentModel.DesignerCategoryAttribute("code"), _
    System.Xml.Serialization.XmlTypeAttribute(TypeName:="Identifikation.Nachricht", [Namespace]:="http://www.osci.de/xinneres/basisnachricht/6"), _
    System.Xml.Serialization.XmlIncludeAttribute(GetType(typeIdentifikationNachricht)), _
    System.Xml.Serialization.XmlIncludeAttribute(GetType(IdentifikationNachrichtXInneres)), _
    System.Xml.Serialization.XmlIncludeAttribute(GetType(IdentifikationNachrichtTyp4))> _
Public Class IdentifikationNachricht
    Dim mnachrichtenUUID As String
    ''' <summary>
    ''' Records whether erstellungszeitpunkt has been assigned. The DateTime field always holds a
    ''' value, so the field alone cannot show that the time is absent.
    ''' </summary>
    Private _shouldSerializeerstellungszeitpunkt As Boolean
    Dim mnachrichtentyp As Code
    Dim merstellungszeitpunkt As System.DateTime

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="normalizedString")> _
        Public Property nachrichtenUUID As String
        Get
            Return Me.mnachrichtenUUID
        End Get
        Set(ByVal value As String)
            Me.mnachrichtenUUID = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property nachrichtentyp As Code
        Get
            Return Me.mnachrichtentyp
        End Get
        Set(ByVal value As Code)
            Me.mnachrichtentyp = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property erstellungszeitpunkt As System.DateTime
        Get
            Return Me.merstellungszeitpunkt
        End Get
        Set(ByVal value As System.DateTime)
            Me.merstellungszeitpunkt = value
            ' Any assignment sets the flag, even DateTime.MinValue or the default value, and
            ' nothing in this class clears it again. When XmlSerializer reads an
            ' erstellungszeitpunkt element it uses this setter, so a loaded object writes the time
            ' back out.
            _shouldSerializeerstellungszeitpunkt = True
        End Set
    End Property


#Region "serialization"
    ''' <summary>
    ''' Cache for the base type only. Each derived class declares its own field, so the four classes
    ''' never share a serializer instance.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer

    ''' <summary>
    ''' XmlSerializer for object serialization
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
        Get
            ' The serializer is created once, on the first call that needs it.
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(IdentifikationNachricht))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' XmlSerializer consults this before writing erstellungszeitpunkt. A fresh instance whose time
    ''' was never set returns False and the element is skipped; after erstellungszeitpunkt = Now it
    ''' returns True.
    ''' </summary>
    Public Overridable Function ShouldSerializeerstellungszeitpunkt() As Boolean
        Return _shouldSerializeerstellungszeitpunkt
    End Function

    ''' <summary>
    ''' The nachrichtentyp element is left out while the code object is Nothing.
    ''' </summary>
    Public Overridable Function ShouldSerializenachrichtentyp() As Boolean
        Return Not Object.Equals(mnachrichtentyp, Nothing)
    End Function

    Public Overridable Function ShouldSerializenachrichtenUUID() As Boolean
        ' This check reads the property, not the field, and treats an empty string like Nothing.
        ' An empty UUID therefore produces no nachrichtenUUID element at all.
        Return Not String.IsNullOrEmpty(nachrichtenUUID)
    End Function
    ''' <summary>
    ''' Serializes current Identifikation_Nachricht object to XML data
    ''' </summary>
    ''' <returns>XML string</returns>
    Public Overridable Function Serialize() As String
        Dim reader As StreamReader = Nothing
        Dim mstream As MemoryStream = Nothing
        Try
            ' With the base serializer, a derived instance such as IdentifikationNachrichtTyp4 is
            ' written with an xsi:type attribute naming its derived XML type. This works because
            ' of the XmlInclude list on the class.
            mstream = New MemoryStream
            Dim settings As XmlWriterSettings = New XmlWriterSettings
            settings.Indent = True
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = True
            Dim writer As XmlWriter = XmlWriter.Create(mstream, settings)
            SerializerXml.Serialize(writer, Me)

            ' The stream is rewound to its start because the writer left the position at the end.
            mstream.Seek(0, SeekOrigin.Begin)

            reader = New StreamReader(mstream)
            Return reader.ReadToEnd()
        Finally
            If reader IsNot Nothing Then reader.Dispose()
            If mstream IsNot Nothing Then mstream.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Deserialize object from input data
    ''' </summary>
    ''' <param name="input">input string</param>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As IdentifikationNachricht, ByRef exception As Exception) As Boolean
        ' Both outputs are cleared before parsing, so a caller never sees a stale object next to a
        ' reported failure.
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
    ''' Deserialize object from input data
    ''' </summary>
    ''' <param name="input">input string</param>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As IdentifikationNachricht) As Boolean
        Dim exception As Exception = Nothing
        ' This overload keeps only the success flag and drops the exception.
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Deserialize object from input data
    ''' </summary>
    ''' <param name="input">input string</param>
    Public Shared Function Deserialize(ByVal input As String) As IdentifikationNachricht
        Dim stringReader As StringReader = Nothing
        Try
            stringReader = New StringReader(input)
            ' Input whose root carries an xsi:type for one of the included classes yields an
            ' instance of that derived class, typed here as the base.
            Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)), IdentifikationNachricht)
        Finally
            If stringReader IsNot Nothing Then stringReader.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Deserialize object from input stream
    ''' </summary>
    ''' <param name="s">input stream</param>
    Public Shared Function Deserialize(ByVal s As Stream) As IdentifikationNachricht
        ' The stream is neither rewound nor closed; the caller owns it.
        Return CType(SerializerXml.Deserialize(s), IdentifikationNachricht)
    End Function

    ''' <summary>
    ''' Saves serialized object to file
    ''' </summary>
    ''' <param name="fileName">filename including path</param>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            ' Errors from serializing or from file access are caught and reported through the
            ' ByRef exception.
            SaveToFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Saves serialized object to file
    ''' </summary>
    ''' <param name="fileName">filename including path</param>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            ' The XML string is complete before the file is touched, so a failure here does not
            ' truncate an existing file.
            Dim str As String = Serialize()
            Dim file As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            ' An existing file at this path is overwritten, not appended to.
            streamWriter = file.CreateText()
            streamWriter.WriteLine(str)
            streamWriter.Close()
        Finally
            If streamWriter IsNot Nothing Then streamWriter.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Loads object from file
    ''' </summary>
    ''' <param name="fileName">full path to file</param>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As IdentifikationNachricht, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' Failures from opening, reading or parsing the file all end up in the ByRef
            ' exception.
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Loads object from file
    ''' </summary>
    ''' <param name="fileName">full path to file</param>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As IdentifikationNachricht) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Loads object from file
    ''' </summary>
    ''' <param name="fileName">full path to file</param>
    Public Shared Function LoadFromFile(ByVal fileName As String) As IdentifikationNachricht
        Dim fileStream As FileStream = Nothing
        Dim streamReader As StreamReader = Nothing
        Try
            ' The file is opened read-only and must already exist.
            fileStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            streamReader = New StreamReader(fileStream)
            ' The full text is read and the handles are closed before parsing begins.
            Dim xmlString As String = streamReader.ReadToEnd()
            streamReader.Close()
            fileStream.Close()

            Return Deserialize(xmlString)
        Finally
            If fileStream IsNot Nothing Then fileStream.Dispose()
            If streamReader IsNot Nothing Then streamReader.Dispose()
        End Try
    End Function
#End Region

End Class


'''<summary>
'''Identifikation der Nachricht (XInneres)
'''</summary>
<Serializable(), _
  System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
  System.ComponentModel.DesignerCategoryAttribute("code"), _
  System.Xml.Serialization.XmlTypeAttribute(TypeName:="Identifikation.Nachricht.XInneres", [Namespace]:="http://www.osci.de/xinneres/nachrichtentypen/6")> _
Public Class IdentifikationNachrichtXInneres
    Inherits IdentifikationNachricht


#Region "serialization"
    ''' <summary>
    ''' Separate cache for this subclass. Its serializer maps the object under the XInneres type
    ''' name and namespace, unlike the base serializer.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer

    ''' <summary>
    ''' XmlSerializer for object serialization
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
        Get
            ' The serializer is built lazily, on the first call, just as in the base class.
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(IdentifikationNachrichtXInneres))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Serializes current Identifikation_NachrichtXInneres object to XML data
    ''' </summary>
    ''' <returns>XML string</returns>
    Public Overridable Overloads Function Serialize() As String
        ' This method is declared Overloads, not Overrides, so it hides the base Serialize. A call
        ' through a variable typed as IdentifikationNachricht runs the base method and its
        ' serializer instead.
        Dim reader As StreamReader = Nothing
        Dim mstream As MemoryStream = Nothing
        Try
            mstream = New MemoryStream
            Dim settings As XmlWriterSettings = New XmlWriterSettings
            settings.Indent = True
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = True
            Dim writer As XmlWriter = XmlWriter.Create(mstream, settings)
            SerializerXml.Serialize(writer, Me)

            ' The stream is rewound before reading back, as in the base class.
            mstream.Seek(0, SeekOrigin.Begin)

            reader = New StreamReader(mstream)
            Return reader.ReadToEnd()
        Finally
            If reader IsNot Nothing Then reader.Dispose()
            If mstream IsNot Nothing Then mstream.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Deserialize object from input data
    ''' </summary>
    ''' <param name="input">input string</param>
    Public Shared Shadows Function Deserialize(ByVal input As String, ByRef obj As IdentifikationNachrichtXInneres, ByRef exception As Exception) As Boolean
        ' The outputs are reset first, so on failure obj stays Nothing and exception holds the
        ' cause.
        exception = Nothing
        obj = Nothing
        Try
            ' Inside this class the name resolves to the Shadows Deserialize(String) declared
            ' here, not the base version.
            obj = Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Deserialize object from input data
    ''' </summary>
    ''' <param name="input">input string</param>
    Public Shared Shadows Function Deserialize(ByVal input As String, ByRef obj As IdentifikationNachrichtXInneres) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Deserialize object from input data
    ''' </summary>
    ''' <param name="input">input string</param>
    Public Shared Shadows Function Deserialize(ByVal input As String) As IdentifikationNachrichtXInneres
        Dim stringReader As StringReader = Nothing
        Try
            stringReader = New StringReader(input)
            ' The serializer is built for this subclass, so XML whose root does not match the
            ' XInneres mapping throws InvalidOperationException.
            Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)), IdentifikationNachrichtXInneres)
        Finally
            If stringReader IsNot Nothing Then stringReader.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Deserialize object from input stream
    ''' </summary>
    ''' <param name="s">input stream</param>
    Public Shared Shadows Function Deserialize(ByVal s As Stream) As IdentifikationNachrichtXInneres
        ' The stream stays open and is read from its current position.
        Return CType(SerializerXml.Deserialize(s), IdentifikationNachrichtXInneres)
    End Function

    ''' <summary>
    ''' Saves serialized object to file
    ''' </summary>
    ''' <param name="fileName">filename including path</param>
    Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            ' This calls the SaveToFile(String) declared in this class, which serializes with the
            ' XInneres serializer.
            SaveToFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Saves serialized object to file
    ''' </summary>
    ''' <param name="fileName">filename including path</param>
    Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            ' Serialize binds to this class's own method, so the file receives the XInneres
            ' mapping of the object.
            Dim str As String = Serialize()
            Dim file As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            ' The target file is created or overwritten as UTF-8 text.
            streamWriter = file.CreateText()
            streamWriter.WriteLine(str)
            streamWriter.Close()
        Finally
            If streamWriter IsNot Nothing Then streamWriter.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Loads object from file
    ''' </summary>
    ''' <param name="fileName">full path to file</param>
    Public Shared Shadows Function LoadFromFile(ByVal fileName As String, ByRef obj As IdentifikationNachrichtXInneres, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' This calls the LoadFromFile(String) of this class, so the result is typed as
            ' IdentifikationNachrichtXInneres.
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Loads object from file
    ''' </summary>
    ''' <param name="fileName">full path to file</param>
    Public Shared Shadows Function LoadFromFile(ByVal fileName As String, ByRef obj As IdentifikationNachrichtXInneres) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Loads object from file
    ''' </summary>
    ''' <param name="fileName">full path to file</param>
    Public Shared Shadows Function LoadFromFile(ByVal fileName As String) As IdentifikationNachrichtXInneres
        Dim fileStream As FileStream = Nothing
        Dim streamReader As StreamReader = Nothing
        Try
            ' Opening throws if the file does not exist; the Boolean overloads turn that into
            ' False.
            fileStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            streamReader = New StreamReader(fileStream)
            Dim xmlString As String = streamReader.ReadToEnd()
            streamReader.Close()
            fileStream.Close()

            ' The file handles are already closed at this point, so only the in-memory string is
            ' parsed.
            Return Deserialize(xmlString)
        Finally
            If fileStream IsNot Nothing Then fileStream.Dispose()
            If streamReader IsNot Nothing Then streamReader.Dispose()
        End Try
    End Function
#End Region

End Class


''' <summary>
''' This variant of the identification adds no fields or properties. Everything it writes comes from
''' the base class, mapped under the Typ4 type name.
''' </summary>
<Serializable(), _
  System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
  System.ComponentModel.DesignerCategoryAttribute("code"), _
  System.Xml.Serialization.XmlTypeAttribute(TypeName:="Identifikation.Nachricht.Typ4", [Namespace]:="http://www.osci.de/xinneres/basisnachricht/6")> _
Public Class IdentifikationNachrichtTyp4
    Inherits IdentifikationNachricht


#Region "serialization"
    ''' <summary>
    ''' Private cache of the Typ4 serializer, separate from those of the base class and the other
    ''' subclasses.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer

    ''' <summary>
    ''' XmlSerializer for object serialization
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(IdentifikationNachrichtTyp4))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Serializes current Identifikation_NachrichtTyp4 object to XML data
    ''' </summary>
    ''' <returns>XML string</returns>
    Public Overridable Overloads Function Serialize() As String
        Dim reader As StreamReader = Nothing
        Dim mstream As MemoryStream = Nothing
        Try
            mstream = New MemoryStream
            Dim settings As XmlWriterSettings = New XmlWriterSettings
            settings.Indent = True
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = True
            Dim writer As XmlWriter = XmlWriter.Create(mstream, settings)
            ' The Typ4 serializer writes the object under its own mapping rather than as a base
            ' element with xsi:type. That happens only when this method is reached through a
            ' Typ4-typed variable, because it hides the base method rather than overriding it.
            SerializerXml.Serialize(writer, Me)

            mstream.Seek(0, SeekOrigin.Begin)

            reader = New StreamReader(mstream)
            Return reader.ReadToEnd()
        Finally
            If reader IsNot Nothing Then reader.Dispose()
            If mstream IsNot Nothing Then mstream.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Deserialize object from input data
    ''' </summary>
    ''' <param name="input">input string</param>
    Public Shared Shadows Function Deserialize(ByVal input As String, ByRef obj As IdentifikationNachrichtTyp4, ByRef exception As Exception) As Boolean
        ' The ByRef results are reset before parsing so that each outcome leaves a consistent
        ' pair.
        exception = Nothing
        obj = Nothing
        Try
            ' The call binds to the Shadows Deserialize(String) of this class, which returns
            ' IdentifikationNachrichtTyp4.
            obj = Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Deserialize object from input data
    ''' </summary>
    ''' <param name="input">input string</param>
    Public Shared Shadows Function Deserialize(ByVal input As String, ByRef obj As IdentifikationNachrichtTyp4) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Deserialize object from input data
    ''' </summary>
    ''' <param name="input">input string</param>
    Public Shared Shadows Function Deserialize(ByVal input As String) As IdentifikationNachrichtTyp4
        Dim stringReader As StringReader = Nothing
        Try
            stringReader = New StringReader(input)
            ' Input that does not match the Typ4 mapping makes the serializer throw, and the
            ' Boolean overloads report that as False.
            Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)), IdentifikationNachrichtTyp4)
        Finally
            If stringReader IsNot Nothing Then stringReader.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Deserialize object from input stream
    ''' </summary>
    ''' <param name="s">input stream</param>
    Public Shared Shadows Function Deserialize(ByVal s As Stream) As IdentifikationNachrichtTyp4
        ' The caller keeps ownership of the stream; reading begins at its current position.
        Return CType(SerializerXml.Deserialize(s), IdentifikationNachrichtTyp4)
    End Function

    ''' <summary>
    ''' Saves serialized object to file
    ''' </summary>
    ''' <param name="fileName">filename including path</param>
    Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            ' Any exception from the save is caught and returned through the ByRef argument.
            SaveToFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Saves serialized object to file
    ''' </summary>
    ''' <param name="fileName">filename including path</param>
    Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            ' The XML is produced before the file is opened, so a serialization error leaves the
            ' file as it was.
            Dim str As String = Serialize()
            Dim file As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            streamWriter = file.CreateText()
            ' WriteLine appends a line break after the XML text.
            streamWriter.WriteLine(str)
            streamWriter.Close()
        Finally
            If streamWriter IsNot Nothing Then streamWriter.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Loads object from file
    ''' </summary>
    ''' <param name="fileName">full path to file</param>
    Public Shared Shadows Function LoadFromFile(ByVal fileName As String, ByRef obj As IdentifikationNachrichtTyp4, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' Missing files and unreadable or mismatched XML all come back as False with the
            ' exception set.
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Loads object from file
    ''' </summary>
    ''' <param name="fileName">full path to file</param>
    Public Shared Shadows Function LoadFromFile(ByVal fileName As String, ByRef obj As IdentifikationNachrichtTyp4) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Loads object from file
    ''' </summary>
    ''' <param name="fileName">full path to file</param>
    Public Shared Shadows Function LoadFromFile(ByVal fileName As String) As IdentifikationNachrichtTyp4
        Dim fileStream As FileStream = Nothing
        Dim streamReader As StreamReader = Nothing
        Try
            ' A missing file raises FileNotFoundException here.
            fileStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            streamReader = New StreamReader(fileStream)
            Dim xmlString As String = streamReader.ReadToEnd()
            streamReader.Close()
            fileStream.Close()

            ' Parsing runs only after the whole file has been read and its handles closed.
            Return Deserialize(xmlString)
        Finally
            If fileStream IsNot Nothing Then fileStream.Dispose()
            If streamReader IsNot Nothing Then streamReader.Dispose()
        End Try
    End Function
#End Region

End Class


''' <summary>
''' This variant is mapped to the type.Identifikation.Nachricht XML type in its own namespace. It
''' adds no data of its own and reuses every base property.
''' </summary>
<Serializable(), _
  System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
  System.ComponentModel.DesignerCategoryAttribute("code"), _
  System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.Identifikation.Nachricht", [Namespace]:="http://www.osci.de/xmeld33")> _
Public Class typeIdentifikationNachricht
    Inherits IdentifikationNachricht

#Region "serialization"
    ''' <summary>
    ''' This class's own serializer cache. It is independent of the base cache, so the first use of
    ''' each class builds its own serializer.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer

    ''' <summary>
    ''' XmlSerializer for object serialization
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(typeIdentifikationNachricht))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Serializes current type_Identifikation_Nachricht object to XML data
    ''' </summary>
    ''' <returns>XML string</returns>
    Public Overridable Overloads Function Serialize() As String
        Dim reader As StreamReader = Nothing
        Dim mstream As MemoryStream = Nothing
        Try
            mstream = New MemoryStream
            Dim settings As XmlWriterSettings = New XmlWriterSettings
            settings.Indent = True
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = True
            Dim writer As XmlWriter = XmlWriter.Create(mstream, settings)
            ' The object is written with this subclass's mapping. Through a base-typed reference
            ' the hidden base Serialize would run instead.
            SerializerXml.Serialize(writer, Me)

            mstream.Seek(0, SeekOrigin.Begin)

            reader = New StreamReader(mstream)
            Return reader.ReadToEnd()
        Finally
            If reader IsNot Nothing Then reader.Dispose()
            If mstream IsNot Nothing Then mstream.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Deserialize object from input data
    ''' </summary>
    ''' <param name="input">input string</param>
    Public Shared Shadows Function Deserialize(ByVal input As String, ByRef obj As typeIdentifikationNachricht, ByRef exception As Exception) As Boolean
        ' Both ByRef values are cleared first, so a failure never leaves an earlier object in obj.
        exception = Nothing
        obj = Nothing
        Try
            ' Deserialize resolves to the typeIdentifikationNachricht overload declared in this
            ' class.
            obj = Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Deserialize object from input data
    ''' </summary>
    ''' <param name="input">input string</param>
    Public Shared Shadows Function Deserialize(ByVal input As String, ByRef obj As typeIdentifikationNachricht) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Deserialize object from input data
    ''' </summary>
    ''' <param name="input">input string</param>
    Public Shared Shadows Function Deserialize(ByVal input As String) As typeIdentifikationNachricht
        Dim stringReader As StringReader = Nothing
        Try
            stringReader = New StringReader(input)
            ' XML whose root does not correspond to this mapping throws InvalidOperationException
            ' from the serializer.
            Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)), typeIdentifikationNachricht)
        Finally
            If stringReader IsNot Nothing Then stringReader.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Deserialize object from input stream
    ''' </summary>
    ''' <param name="s">input stream</param>
    Public Shared Shadows Function Deserialize(ByVal s As Stream) As typeIdentifikationNachricht
        ' Reading starts wherever the stream is positioned, and the stream is not disposed here.
        Return CType(SerializerXml.Deserialize(s), typeIdentifikationNachricht)
    End Function

    ''' <summary>
    ''' Saves serialized object to file
    ''' </summary>
    ''' <param name="fileName">filename including path</param>
    Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            ' Errors from serializing or writing are caught and placed in the ByRef exception,
            ' giving a False return.
            SaveToFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Saves serialized object to file
    ''' </summary>
    ''' <param name="fileName">filename including path</param>
    Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            ' The string is built first, so a failure during serialization leaves an existing file
            ' unchanged.
            Dim str As String = Serialize()
            Dim file As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            streamWriter = file.CreateText()
            ' The XML is written as UTF-8 with a trailing line break; any earlier content of the
            ' file is replaced.
            streamWriter.WriteLine(str)
            streamWriter.Close()
        Finally
            If streamWriter IsNot Nothing Then streamWriter.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Loads object from file
    ''' </summary>
    ''' <param name="fileName">full path to file</param>
    Public Shared Shadows Function LoadFromFile(ByVal fileName As String, ByRef obj As typeIdentifikationNachricht, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' This delegates to the throwing LoadFromFile(String) of this class and converts its
            ' exceptions into a False result.
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Loads object from file
    ''' </summary>
    ''' <param name="fileName">full path to file</param>
    Public Shared Shadows Function LoadFromFile(ByVal fileName As String, ByRef obj As typeIdentifikationNachricht) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Loads object from file
    ''' </summary>
    ''' <param name="fileName">full path to file</param>
    Public Shared Shadows Function LoadFromFile(ByVal fileName As String) As typeIdentifikationNachricht
        Dim fileStream As FileStream = Nothing
        Dim streamReader As StreamReader = Nothing
        Try
            ' The file must already exist and is opened for reading only.
            fileStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            streamReader = New StreamReader(fileStream)
            Dim xmlString As String = streamReader.ReadToEnd()
            streamReader.Close()
            fileStream.Close()

            ' The string is parsed by this class's own Deserialize, so the returned object is
            ' typed as typeIdentifikationNachricht.
            Return Deserialize(xmlString)
        Finally
            ' Both handles were already closed above; disposing them again in Finally only matters
            ' when reading fails before the Close calls.
            If fileStream IsNot Nothing Then fileStream.Dispose()
            If streamReader IsNot Nothing Then streamReader.Dispose()
        End Try
    End Function
#End Region

End Class
