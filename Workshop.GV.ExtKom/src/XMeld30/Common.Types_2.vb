Option Strict Off
Option Explicit On

Imports System.Xml.Serialization
Imports System.IO
Imports System.Text
Imports System.Xml


Namespace XMeld30

    ''' <summary>
    ''' Each XmlInclude lets the serializer built for this type write and read the listed subtypes,
    ''' marked with xsi:type on the element. A subtype not listed here cannot pass through a
    ''' base-typed serializer; it throws InvalidOperationException instead.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.NameNatuerlichePerson", Namespace:="http://www.osci.de/xmeld30"), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(typeFortschreibungIdentifikationNameNatuerlichePerson)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(typeNameNatuerlichePersonAktuell)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(typeNameNatuerlichePersonPartner)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(typeNameNatuerlichePersonKind)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(typeNameNatuerlichePersonGesetzlicherVertreter))> Public Class typeNameNatuerlichePerson


        Private mfamilienname As typeNachname
        Private mfamiliennameunstrukturiert As typeFamiliennameUnstrukturiert
        Private mehename As typeNachname
        Private mehenameunstrukturiert As AllgemeinerName
        Private mlebenspartnerschaftsname As typeNachname
        Private mlebenspartnerschaftsnameunstrukturiert As AllgemeinerName
        Private mgeburtsname As typeNachname
        Private mgeburtsnameunstrukturiert As AllgemeinerName
        Private mfruehererfamilienname As List(Of typeFruehererFamilienname)
        Private mvornamen As AllgemeinerName
        Private mrufname As AllgemeinerName
        Private mfruehereVornamen As List(Of AllgemeinerName)
        Private mdoktorgrad As String
        Private mordensname As String
        Private mkuenstlername As String

        ''' <summary>
        ''' Shared and created on first use. Each subclass keeps its own private field of the same
        ''' name, so every type caches a serializer built for itself.
        ''' </summary>
        Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

        ''' <summary>
        ''' The serializer runs this constructor before reading, so an element missing from the
        ''' input leaves the empty object created here in place rather than Nothing. After loading,
        ''' a Nothing check cannot tell a missing name part from an empty one. Items read into
        ''' either list are appended to the fresh empty lists.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            ' Every complex member and both lists are created up front, so a new instance writes
            ' an empty element for each name part instead of omitting it. Set a member to Nothing
            ' to leave its element out. The three string members stay Nothing and are omitted
            ' until assigned.
            mfruehereVornamen = New List(Of AllgemeinerName)
            mrufname = New AllgemeinerName
            mvornamen = New AllgemeinerName
            mfruehererfamilienname = New List(Of typeFruehererFamilienname)
            mgeburtsnameunstrukturiert = New AllgemeinerName
            mgeburtsname = New typeNachname
            mlebenspartnerschaftsnameunstrukturiert = New AllgemeinerName
            mlebenspartnerschaftsname = New typeNachname
            mehenameunstrukturiert = New AllgemeinerName
            mehename = New typeNachname
            mfamiliennameunstrukturiert = New typeFamiliennameUnstrukturiert
            mfamilienname = New typeNachname
        End Sub

        ''' <summary>
        ''' No element order is set in any attribute, so the serializer writes elements in the order
        ''' it finds the properties, which in practice is declaration order. Moving a property
        ''' changes the element sequence in the output.
        ''' </summary>
        Public Property familienname() As typeNachname
            Get
                Return Me.mfamilienname
            End Get
            Set(ByVal value As typeNachname)
                Me.mfamilienname = value
            End Set
        End Property

        ''' <summary>
        ''' The XML name contains a dot, which a VB identifier cannot, so the element name is mapped
        ''' here. Properties without such an attribute use the property name as written.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("familienname.unstrukturiert")> _
        Public Property familiennameunstrukturiert() As typeFamiliennameUnstrukturiert
            Get
                Return Me.mfamiliennameunstrukturiert
            End Get
            Set(ByVal value As typeFamiliennameUnstrukturiert)
                Me.mfamiliennameunstrukturiert = value
            End Set
        End Property

        Public Property ehename() As typeNachname
            Get
                Return Me.mehename
            End Get
            Set(ByVal value As typeNachname)
                Me.mehename = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute("ehename.unstrukturiert")> _
        Public Property ehenameunstrukturiert() As AllgemeinerName
            Get
                Return Me.mehenameunstrukturiert
            End Get
            Set(ByVal value As AllgemeinerName)
                Me.mehenameunstrukturiert = value
            End Set
        End Property

        Public Property lebenspartnerschaftsname() As typeNachname
            Get
                Return Me.mlebenspartnerschaftsname
            End Get
            Set(ByVal value As typeNachname)
                Me.mlebenspartnerschaftsname = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute("lebenspartnerschaftsname.unstrukturiert")> _
        Public Property lebenspartnerschaftsnameunstrukturiert() As AllgemeinerName
            Get
                Return Me.mlebenspartnerschaftsnameunstrukturiert
            End Get
            Set(ByVal value As AllgemeinerName)
                Me.mlebenspartnerschaftsnameunstrukturiert = value
            End Set
        End Property

        Public Property geburtsname() As typeNachname
            Get
                Return Me.mgeburtsname
            End Get
            Set(ByVal value As typeNachname)
                Me.mgeburtsname = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute("geburtsname.unstrukturiert")> _
        Public Property geburtsnameunstrukturiert() As AllgemeinerName
            Get
                Return Me.mgeburtsnameunstrukturiert
            End Get
            Set(ByVal value As AllgemeinerName)
                Me.mgeburtsnameunstrukturiert = value
            End Set
        End Property

        ''' <summary>
        ''' XmlElement on a list flattens it: each entry becomes its own sibling element with this
        ''' name, and an empty list writes nothing. Without the attribute, the entries would sit
        ''' inside a wrapping container element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("frueherer.familienname")> _
        Public Property fruehererfamilienname() As List(Of typeFruehererFamilienname)
            Get
                Return Me.mfruehererfamilienname
            End Get
            Set(ByVal value As List(Of typeFruehererFamilienname))
                Me.mfruehererfamilienname = value
            End Set
        End Property

        Public Property vornamen() As AllgemeinerName
            Get
                Return Me.mvornamen
            End Get
            Set(ByVal value As AllgemeinerName)
                Me.mvornamen = value
            End Set
        End Property

        Public Property rufname() As AllgemeinerName
            Get
                Return Me.mrufname
            End Get
            Set(ByVal value As AllgemeinerName)
                Me.mrufname = value
            End Set
        End Property

        ''' <summary>
        ''' The name matches the property, so this attribute is there for the flattening described
        ''' for the earlier list, not for renaming.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("fruehereVornamen")> _
        Public Property fruehereVornamen() As List(Of AllgemeinerName)
            Get
                Return Me.mfruehereVornamen
            End Get
            Set(ByVal value As List(Of AllgemeinerName))
                Me.mfruehereVornamen = value
            End Set
        End Property

        ''' <summary>
        ''' Plain strings, Nothing by default. A Nothing value omits the element, while an empty
        ''' string writes an empty element.
        ''' </summary>
        Public Property doktorgrad() As String
            Get
                Return Me.mdoktorgrad
            End Get
            Set(ByVal value As String)
                Me.mdoktorgrad = value
            End Set
        End Property

        Public Property ordensname() As String
            Get
                Return Me.mordensname
            End Get
            Set(ByVal value As String)
                Me.mordensname = value
            End Set
        End Property

        Public Property kuenstlername() As String
            Get
                Return Me.mkuenstlername
            End Get
            Set(ByVal value As String)
                Me.mkuenstlername = value
            End Set
        End Property
#Region "Serializing"

        ''' <summary>
        ''' the serializer used for most serialization
        ''' </summary>
        ''' <remarks>This doesn't need to be public, you can add any custom serialization here that you need for your application</remarks>
        Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
            Get
                ' Building an XmlSerializer is costly, so it is made once and reused for every
                ' later call.
                If sSerializer Is Nothing Then
                    sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typeNameNatuerlichePerson))
                End If
                Return sSerializer
            End Get
        End Property

        ''' <summary>
        ''' Serializes into XML using the provided Encoding
        ''' </summary>
        ''' <param name="encoding"></param>
        Public Overridable Function Serialize(ByVal encoding As System.Text.Encoding) As String
            ' Writes into memory, rewinds, then decodes with the same encoding. The returned
            ' string is already decoded, yet its XML declaration still names the given encoding.
            ' With UTF-8, the byte order mark the writer emits is consumed by the StreamReader and
            ' not returned.
            Dim sr As StreamReader = Nothing
            Dim ms As MemoryStream = Nothing
            Try
                ms = New MemoryStream
                Dim settings As New XmlWriterSettings
                settings.Encoding = encoding
                Dim writer As XmlWriter = XmlWriter.Create(ms, settings)
                ' The serializer flushes the writer when it finishes, so all bytes are in the
                ' stream before the seek.
                Serializer.Serialize(writer, Me)
                ' Writing left the position at the end; reading without rewinding would return an
                ' empty string.
                ms.Seek(0, SeekOrigin.Begin)
                sr = New StreamReader(ms, encoding)
                Return sr.ReadToEnd
            Finally
                ' Disposing the reader also closes the memory stream; the second dispose has no
                ' further effect.
                If Not sr Is Nothing Then sr.Dispose()
                If Not ms Is Nothing Then ms.Dispose()
            End Try
        End Function

        ''' <summary>
        ''' Serializes into XML using UTF8 encoding
        ''' </summary>
        Public Overridable Function Serialize() As String
            ' Default overload, always UTF-8.
            Return Serialize(System.Text.Encoding.UTF8)
        End Function

        ''' <summary>
        ''' Creates a new instance from the provided XML
        ''' </summary>
        ''' <param name="input">XML representation of object</param>
        ''' <param name="obj">New instance with data from XML</param>
        ''' <param name="exception">Exception if creation failed</param>
        ''' <returns>True if successful, False if not</returns>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeNameNatuerlichePerson, ByRef exception As Exception) As Boolean
            ' Both outputs are cleared first, so on failure obj is Nothing rather than whatever
            ' the caller passed in, and on success exception is Nothing.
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
        ''' Creates a new instance from the provided XML
        ''' </summary>
        ''' <param name="input">XML representation of object</param>
        ''' <param name="obj">New instance with data from XML</param>
        ''' <returns>True if successful, False if not</returns>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeNameNatuerlichePerson) As Boolean
            ' For callers that only need success or failure; the exception is discarded.
            Dim exp As Exception = Nothing
            Return Deserialize(input, obj, exp)
        End Function

        Public Shared Function Deserialize(ByVal input As String) As typeNameNatuerlichePerson
            Dim sr As StringReader = Nothing
            Try
                ' A Nothing input makes StringReader throw ArgumentNullException. The text is
                ' already decoded, so an encoding named in the XML declaration is not used to read
                ' it.
                sr = New StringReader(input)
                ' Through this base serializer, XML carrying xsi:type for one of the included
                ' subtypes comes back as that subtype, and the cast to the base type still
                ' succeeds. A root element this serializer does not expect makes it throw
                ' InvalidOperationException.
                Return CType(Serializer.Deserialize(XmlReader.Create(sr)), typeNameNatuerlichePerson)
            Finally
                If Not sr Is Nothing Then sr.Dispose()
            End Try
        End Function
        Public Shared Function Deserialize(ByVal s As Stream) As typeNameNatuerlichePerson
            ' Reads from the stream's current position and leaves it open. The caller owns the
            ' stream and must rewind and dispose it as needed. Here the reader picks the encoding
            ' from a byte order mark or the XML declaration.
            Return CType(Serializer.Deserialize(s), typeNameNatuerlichePerson)
        End Function
        ''' <summary>
        ''' Saves the XML representation of this object to the Filename with the given Encoding
        ''' </summary>
        ''' <param name="fileName">XML file to place representation in</param>
        ''' <param name="encoding">Encoding to use</param>
        ''' <param name="exception">If operation fails, contains the exception reason</param>
        ''' <returns>True if save succeeds, False if not</returns>
        Public Overridable Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As Exception) As Boolean
            ' Same wrapper pattern as Deserialize: any failure while serializing or writing the
            ' file becomes False, with the exception handed back.
            exception = Nothing
            Try
                SaveToFile(fileName, encoding)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Saves the XML representation of this object to the Filename with UTF8 encoding
        ''' </summary>
        ''' <param name="fileName">XML file to place representation in</param>
        ''' <param name="exception">If operation fails, contains the exception reason</param>
        ''' <returns>True if save succeeds, False if not</returns>
        Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
            Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
        End Function

        ''' <summary>
        ''' Saves the XML representation of this object to the Filename with UTF8 encoding
        ''' </summary>
        ''' <param name="fileName">XML file to place representation in</param>
        Public Overridable Sub SaveToFile(ByVal fileName As String)
            ' Default overload, always UTF-8.
            SaveToFile(fileName, System.Text.Encoding.UTF8)
        End Sub

        ''' <summary>
        ''' Saves the XML representation of this object to the Filename with the given Encoding
        ''' </summary>
        ''' <param name="fileName">XML file to place representation in</param>
        ''' <param name="encoding">Encoding to use</param>
        Public Overridable Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
            Dim sw As StreamWriter = Nothing
            Try
                ' Me.Serialize here runs this class's own version. The subclasses below declare
                ' Serialize without Overrides, so they hide it rather than override it. A subclass
                ' instance saved through a base-typed reference is therefore written by the base
                ' serializer.
                Dim xml As String = Me.Serialize(encoding)
                ' Append is False, so an existing file is truncated on open. Because the XML was
                ' produced first, a serialization failure leaves the old file unchanged.
                sw = New StreamWriter(fileName, False, encoding)
                ' WriteLine adds a line break after the document. With UTF-8, the file starts with
                ' a byte order mark.
                sw.WriteLine(xml)
                sw.Close()
            Finally
                If Not sw Is Nothing Then sw.Dispose()
            End Try
        End Sub

        ''' <summary>
        ''' Loads the XML from the given file name
        ''' </summary>
        ''' <param name="fileName">File to load from</param>
        ''' <param name="encoding">Encoding to use</param>
        ''' <param name="obj">Object loaded from XML</param>
        ''' <param name="exception">If failure, contains the reason</param>
        ''' <returns>True if succeeds, False if not</returns>
        Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As typeNameNatuerlichePerson, ByRef exception As Exception) As Boolean
            ' Cleared first so obj is Nothing whenever False is returned.
            exception = Nothing
            obj = Nothing
            Try
                obj = LoadFromFile(fileName, encoding)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Loads the XML from the given file name with UTF8 Encoding
        ''' </summary>
        ''' <param name="fileName">File to load from</param>
        ''' <param name="obj">Object loaded from XML</param>
        ''' <param name="exception">If failure, contains the reason</param>
        ''' <returns>True if succeeds, False if not</returns>
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeNameNatuerlichePerson, ByRef exception As Exception) As Boolean
            Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
        End Function

        ''' <summary>
        ''' Loads the XML from the given file name with UTF8 Encoding
        ''' </summary>
        ''' <param name="fileName">File to load from</param>
        ''' <param name="obj">Object loaded from XML</param>
        ''' <returns>True if succeeds, False if not</returns>
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeNameNatuerlichePerson) As Boolean
            Dim exp As Exception = Nothing
            ' Exception discarded; only the Boolean reports failure.
            Return LoadFromFile(fileName, obj, exp)
        End Function

        Public Shared Function LoadFromFile(ByVal fileName As String) As typeNameNatuerlichePerson
            Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
        End Function

        Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As typeNameNatuerlichePerson
            Dim fs As FileStream = Nothing
            Dim sr As StreamReader = Nothing
            Try
                ' FileMode.Open requires the file to exist; a missing file throws
                ' FileNotFoundException.
                fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                ' StreamReader checks for a byte order mark first, so the given encoding applies
                ' only to files without one.
                sr = New StreamReader(fs, encoding)
                Dim xml As String = sr.ReadToEnd()
                sr.Close()
                fs.Close()
                ' The whole file is decoded into a string before parsing, so the encoding declared
                ' inside the XML is not consulted.
                Return Deserialize(xml)
            Finally
                If Not fs Is Nothing Then fs.Dispose()
                If Not sr Is Nothing Then sr.Dispose()
            End Try
        End Function
#End Region
    End Class


    ''' <summary>
    ''' Adds no members and differs from the base only in its XML type name. Its own serializer
    ''' writes it as the root type. The base class lists it with XmlInclude, so it can also appear
    ''' as xsi:type under a base-typed element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.Fortschreibung.Identifikation.NameNatuerlichePerson", Namespace:="http://www.osci.de/xmeld30")> _
    Public Class typeFortschreibungIdentifikationNameNatuerlichePerson
        Inherits typeNameNatuerlichePerson

        ''' <summary>
        ''' Separate from the base class's private cache; holds the serializer built for this type.
        ''' </summary>
        Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

#Region "Serializing"

        ''' <summary>
        ''' the serializer used for most serialization
        ''' </summary>
        ''' <remarks>This doesn't need to be public, you can add any custom serialization here that you need for your application</remarks>
        Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
            Get
                If sSerializer Is Nothing Then
                    sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typeFortschreibungIdentifikationNameNatuerlichePerson))
                End If
                Return sSerializer
            End Get
        End Property

        ''' <summary>
        ''' Serializes into XML using the provided Encoding
        ''' </summary>
        ''' <param name="encoding"></param>
        Public Overridable Function Serialize(ByVal encoding As System.Text.Encoding) As String
            ' Declared Overridable without Overrides, so this hides the base Serialize instead of
            ' overriding it, and the static type of the reference picks the version. Through a
            ' variable of this type, this class's serializer writes the XML with this type as
            ' root. Through a base-typed variable, the base serializer writes the same instance
            ' with an xsi:type marker.
            Dim sr As StreamReader = Nothing
            Dim ms As MemoryStream = Nothing
            Try
                ms = New MemoryStream
                Dim settings As New XmlWriterSettings
                settings.Encoding = encoding
                Dim writer As XmlWriter = XmlWriter.Create(ms, settings)
                Serializer.Serialize(writer, Me)
                ms.Seek(0, SeekOrigin.Begin)
                sr = New StreamReader(ms, encoding)
                Return sr.ReadToEnd
            Finally
                If Not sr Is Nothing Then sr.Dispose()
                If Not ms Is Nothing Then ms.Dispose()
            End Try
        End Function

        ''' <summary>
        ''' Serializes into XML using UTF8 encoding
        ''' </summary>
        Public Overridable Function Serialize() As String
            Return Serialize(System.Text.Encoding.UTF8)
        End Function

        ''' <summary>
        ''' Creates a new instance from the provided XML
        ''' </summary>
        ''' <param name="input">XML representation of object</param>
        ''' <param name="obj">New instance with data from XML</param>
        ''' <param name="exception">Exception if creation failed</param>
        ''' <returns>True if successful, False if not</returns>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeFortschreibungIdentifikationNameNatuerlichePerson, ByRef exception As Exception) As Boolean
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
        ''' Creates a new instance from the provided XML
        ''' </summary>
        ''' <param name="input">XML representation of object</param>
        ''' <param name="obj">New instance with data from XML</param>
        ''' <returns>True if successful, False if not</returns>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeFortschreibungIdentifikationNameNatuerlichePerson) As Boolean
            Dim exp As Exception = Nothing
            Return Deserialize(input, obj, exp)
        End Function

        Public Shared Function Deserialize(ByVal input As String) As typeFortschreibungIdentifikationNameNatuerlichePerson
            Dim sr As StringReader = Nothing
            Try
                sr = New StringReader(input)
                ' Expects XML whose root matches this type's serializer. XML written by the base
                ' serializer for an instance of this type has a different root and throws
                ' InvalidOperationException here.
                Return CType(Serializer.Deserialize(XmlReader.Create(sr)), typeFortschreibungIdentifikationNameNatuerlichePerson)
            Finally
                If Not sr Is Nothing Then sr.Dispose()
            End Try
        End Function
        Public Shared Function Deserialize(ByVal s As Stream) As typeFortschreibungIdentifikationNameNatuerlichePerson
            Return CType(Serializer.Deserialize(s), typeFortschreibungIdentifikationNameNatuerlichePerson)
        End Function
        ''' <summary>
        ''' Saves the XML representation of this object to the Filename with the given Encoding
        ''' </summary>
        ''' <param name="fileName">XML file to place representation in</param>
        ''' <param name="encoding">Encoding to use</param>
        ''' <param name="exception">If operation fails, contains the exception reason</param>
        ''' <returns>True if save succeeds, False if not</returns>
        Public Overridable Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As Exception) As Boolean
            exception = Nothing
            Try
                SaveToFile(fileName, encoding)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Saves the XML representation of this object to the Filename with UTF8 encoding
        ''' </summary>
        ''' <param name="fileName">XML file to place representation in</param>
        ''' <param name="exception">If operation fails, contains the exception reason</param>
        ''' <returns>True if save succeeds, False if not</returns>
        Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
            Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
        End Function

        ''' <summary>
        ''' Saves the XML representation of this object to the Filename with UTF8 encoding
        ''' </summary>
        ''' <param name="fileName">XML file to place representation in</param>
        Public Overridable Sub SaveToFile(ByVal fileName As String)
            SaveToFile(fileName, System.Text.Encoding.UTF8)
        End Sub

        ''' <summary>
        ''' Saves the XML representation of this object to the Filename with the given Encoding
        ''' </summary>
        ''' <param name="fileName">XML file to place representation in</param>
        ''' <param name="encoding">Encoding to use</param>
        Public Overridable Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
            Dim sw As StreamWriter = Nothing
            Try
                ' Binds to this class's Serialize, so the file gets this type's root element.
                Dim xml As String = Me.Serialize(encoding)
                sw = New StreamWriter(fileName, False, encoding)
                sw.WriteLine(xml)
                sw.Close()
            Finally
                If Not sw Is Nothing Then sw.Dispose()
            End Try
        End Sub

        ''' <summary>
        ''' Loads the XML from the given file name
        ''' </summary>
        ''' <param name="fileName">File to load from</param>
        ''' <param name="encoding">Encoding to use</param>
        ''' <param name="obj">Object loaded from XML</param>
        ''' <param name="exception">If failure, contains the reason</param>
        ''' <returns>True if succeeds, False if not</returns>
        Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As typeFortschreibungIdentifikationNameNatuerlichePerson, ByRef exception As Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = LoadFromFile(fileName, encoding)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Loads the XML from the given file name with UTF8 Encoding
        ''' </summary>
        ''' <param name="fileName">File to load from</param>
        ''' <param name="obj">Object loaded from XML</param>
        ''' <param name="exception">If failure, contains the reason</param>
        ''' <returns>True if succeeds, False if not</returns>
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeFortschreibungIdentifikationNameNatuerlichePerson, ByRef exception As Exception) As Boolean
            Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
        End Function

        ''' <summary>
        ''' Loads the XML from the given file name with UTF8 Encoding
        ''' </summary>
        ''' <param name="fileName">File to load from</param>
        ''' <param name="obj">Object loaded from XML</param>
        ''' <returns>True if succeeds, False if not</returns>
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeFortschreibungIdentifikationNameNatuerlichePerson) As Boolean
            Dim exp As Exception = Nothing
            Return LoadFromFile(fileName, obj, exp)
        End Function

        Public Shared Function LoadFromFile(ByVal fileName As String) As typeFortschreibungIdentifikationNameNatuerlichePerson
            Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
        End Function

        Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As typeFortschreibungIdentifikationNameNatuerlichePerson
            Dim fs As FileStream = Nothing
            Dim sr As StreamReader = Nothing
            Try
                fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                sr = New StreamReader(fs, encoding)
                Dim xml As String = sr.ReadToEnd()
                sr.Close()
                fs.Close()
                ' Resolves to this class's shared Deserialize, so the file must hold XML with this
                ' type's root.
                Return Deserialize(xml)
            Finally
                If Not fs Is Nothing Then fs.Dispose()
                If Not sr Is Nothing Then sr.Dispose()
            End Try
        End Function
#End Region
    End Class

    ''' <summary>
    ''' Like the previous subclass, it adds no members; only its XML type name and its cached
    ''' serializer differ.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.NameNatuerlichePersonAktuell", Namespace:="http://www.osci.de/xmeld30")> _
    Public Class typeNameNatuerlichePersonAktuell
        Inherits typeNameNatuerlichePerson

        ''' <summary>
        ''' This class's own serializer cache, independent of the base and sibling caches.
        ''' </summary>
        Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

#Region "Serializing"

        ''' <summary>
        ''' the serializer used for most serialization
        ''' </summary>
        ''' <remarks>This doesn't need to be public, you can add any custom serialization here that you need for your application</remarks>
        Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
            Get
                If sSerializer Is Nothing Then
                    sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typeNameNatuerlichePersonAktuell))
                End If
                Return sSerializer
            End Get
        End Property

        ''' <summary>
        ''' Serializes into XML using the provided Encoding
        ''' </summary>
        ''' <param name="encoding"></param>
        Public Overridable Function Serialize(ByVal encoding As System.Text.Encoding) As String
            ' Hides the base Serialize, as in the previous subclass; the static type of the
            ' reference decides which serializer writes the output.
            Dim sr As StreamReader = Nothing
            Dim ms As MemoryStream = Nothing
            Try
                ms = New MemoryStream
                Dim settings As New XmlWriterSettings
                settings.Encoding = encoding
                Dim writer As XmlWriter = XmlWriter.Create(ms, settings)
                Serializer.Serialize(writer, Me)
                ms.Seek(0, SeekOrigin.Begin)
                sr = New StreamReader(ms, encoding)
                Return sr.ReadToEnd
            Finally
                If Not sr Is Nothing Then sr.Dispose()
                If Not ms Is Nothing Then ms.Dispose()
            End Try
        End Function

        ''' <summary>
        ''' Serializes into XML using UTF8 encoding
        ''' </summary>
        Public Overridable Function Serialize() As String
            Return Serialize(System.Text.Encoding.UTF8)
        End Function

        ''' <summary>
        ''' Creates a new instance from the provided XML
        ''' </summary>
        ''' <param name="input">XML representation of object</param>
        ''' <param name="obj">New instance with data from XML</param>
        ''' <param name="exception">Exception if creation failed</param>
        ''' <returns>True if successful, False if not</returns>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeNameNatuerlichePersonAktuell, ByRef exception As Exception) As Boolean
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
        ''' Creates a new instance from the provided XML
        ''' </summary>
        ''' <param name="input">XML representation of object</param>
        ''' <param name="obj">New instance with data from XML</param>
        ''' <returns>True if successful, False if not</returns>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeNameNatuerlichePersonAktuell) As Boolean
            Dim exp As Exception = Nothing
            Return Deserialize(input, obj, exp)
        End Function

        Public Shared Function Deserialize(ByVal input As String) As typeNameNatuerlichePersonAktuell
            Dim sr As StringReader = Nothing
            Try
                sr = New StringReader(input)
                ' Accepts only XML with this type's root; base-rooted XML throws
                ' InvalidOperationException.
                Return CType(Serializer.Deserialize(XmlReader.Create(sr)), typeNameNatuerlichePersonAktuell)
            Finally
                If Not sr Is Nothing Then sr.Dispose()
            End Try
        End Function
        Public Shared Function Deserialize(ByVal s As Stream) As typeNameNatuerlichePersonAktuell
            Return CType(Serializer.Deserialize(s), typeNameNatuerlichePersonAktuell)
        End Function
        ''' <summary>
        ''' Saves the XML representation of this object to the Filename with the given Encoding
        ''' </summary>
        ''' <param name="fileName">XML file to place representation in</param>
        ''' <param name="encoding">Encoding to use</param>
        ''' <param name="exception">If operation fails, contains the exception reason</param>
        ''' <returns>True if save succeeds, False if not</returns>
        Public Overridable Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As Exception) As Boolean
            exception = Nothing
            Try
                SaveToFile(fileName, encoding)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Saves the XML representation of this object to the Filename with UTF8 encoding
        ''' </summary>
        ''' <param name="fileName">XML file to place representation in</param>
        ''' <param name="exception">If operation fails, contains the exception reason</param>
        ''' <returns>True if save succeeds, False if not</returns>
        Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
            Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
        End Function

        ''' <summary>
        ''' Saves the XML representation of this object to the Filename with UTF8 encoding
        ''' </summary>
        ''' <param name="fileName">XML file to place representation in</param>
        Public Overridable Sub SaveToFile(ByVal fileName As String)
            SaveToFile(fileName, System.Text.Encoding.UTF8)
        End Sub

        ''' <summary>
        ''' Saves the XML representation of this object to the Filename with the given Encoding
        ''' </summary>
        ''' <param name="fileName">XML file to place representation in</param>
        ''' <param name="encoding">Encoding to use</param>
        Public Overridable Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
            Dim sw As StreamWriter = Nothing
            Try
                ' Binds to this class's Serialize, so the file gets this type's root element.
                Dim xml As String = Me.Serialize(encoding)
                sw = New StreamWriter(fileName, False, encoding)
                sw.WriteLine(xml)
                sw.Close()
            Finally
                If Not sw Is Nothing Then sw.Dispose()
            End Try
        End Sub

        ''' <summary>
        ''' Loads the XML from the given file name
        ''' </summary>
        ''' <param name="fileName">File to load from</param>
        ''' <param name="encoding">Encoding to use</param>
        ''' <param name="obj">Object loaded from XML</param>
        ''' <param name="exception">If failure, contains the reason</param>
        ''' <returns>True if succeeds, False if not</returns>
        Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As typeNameNatuerlichePersonAktuell, ByRef exception As Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = LoadFromFile(fileName, encoding)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Loads the XML from the given file name with UTF8 Encoding
        ''' </summary>
        ''' <param name="fileName">File to load from</param>
        ''' <param name="obj">Object loaded from XML</param>
        ''' <param name="exception">If failure, contains the reason</param>
        ''' <returns>True if succeeds, False if not</returns>
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeNameNatuerlichePersonAktuell, ByRef exception As Exception) As Boolean
            Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
        End Function

        ''' <summary>
        ''' Loads the XML from the given file name with UTF8 Encoding
        ''' </summary>
        ''' <param name="fileName">File to load from</param>
        ''' <param name="obj">Object loaded from XML</param>
        ''' <returns>True if succeeds, False if not</returns>
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeNameNatuerlichePersonAktuell) As Boolean
            Dim exp As Exception = Nothing
            Return LoadFromFile(fileName, obj, exp)
        End Function

        Public Shared Function LoadFromFile(ByVal fileName As String) As typeNameNatuerlichePersonAktuell
            Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
        End Function

        Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As typeNameNatuerlichePersonAktuell
            Dim fs As FileStream = Nothing
            Dim sr As StreamReader = Nothing
            Try
                fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                sr = New StreamReader(fs, encoding)
                Dim xml As String = sr.ReadToEnd()
                sr.Close()
                fs.Close()
                ' Resolves to this class's shared Deserialize, so the file must carry this type's
                ' root.
                Return Deserialize(xml)
            Finally
                If Not fs Is Nothing Then fs.Dispose()
                If Not sr Is Nothing Then sr.Dispose()
            End Try
        End Function
#End Region
    End Class

    ''' <summary>
    ''' Like the other subclasses, it adds no members; only its XML type name and its cached
    ''' serializer differ.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.NameNatuerlichePerson.Partner", Namespace:="http://www.osci.de/xmeld30")> _
    Public Class typeNameNatuerlichePersonPartner
        Inherits typeNameNatuerlichePerson

        ''' <summary>
        ''' This class's own serializer cache, independent of the base and sibling caches.
        ''' </summary>
        Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

#Region "Serializing"

        ''' <summary>
        ''' the serializer used for most serialization
        ''' </summary>
        ''' <remarks>This doesn't need to be public, you can add any custom serialization here that you need for your application</remarks>
        Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
            Get
                If sSerializer Is Nothing Then
                    sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typeNameNatuerlichePersonPartner))
                End If
                Return sSerializer
            End Get
        End Property

        ''' <summary>
        ''' Serializes into XML using the provided Encoding
        ''' </summary>
        ''' <param name="encoding"></param>
        Public Overridable Function Serialize(ByVal encoding As System.Text.Encoding) As String
            ' Hides the base Serialize; through a base-typed reference, the base serializer writes
            ' this instance with xsi:type instead.
            Dim sr As StreamReader = Nothing
            Dim ms As MemoryStream = Nothing
            Try
                ms = New MemoryStream
                Dim settings As New XmlWriterSettings
                settings.Encoding = encoding
                Dim writer As XmlWriter = XmlWriter.Create(ms, settings)
                Serializer.Serialize(writer, Me)
                ms.Seek(0, SeekOrigin.Begin)
                sr = New StreamReader(ms, encoding)
                Return sr.ReadToEnd
            Finally
                If Not sr Is Nothing Then sr.Dispose()
                If Not ms Is Nothing Then ms.Dispose()
            End Try
        End Function

        ''' <summary>
        ''' Serializes into XML using UTF8 encoding
        ''' </summary>
        Public Overridable Function Serialize() As String
            Return Serialize(System.Text.Encoding.UTF8)
        End Function

        ''' <summary>
        ''' Creates a new instance from the provided XML
        ''' </summary>
        ''' <param name="input">XML representation of object</param>
        ''' <param name="obj">New instance with data from XML</param>
        ''' <param name="exception">Exception if creation failed</param>
        ''' <returns>True if successful, False if not</returns>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeNameNatuerlichePersonPartner, ByRef exception As Exception) As Boolean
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
        ''' Creates a new instance from the provided XML
        ''' </summary>
        ''' <param name="input">XML representation of object</param>
        ''' <param name="obj">New instance with data from XML</param>
        ''' <returns>True if successful, False if not</returns>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeNameNatuerlichePersonPartner) As Boolean
            Dim exp As Exception = Nothing
            Return Deserialize(input, obj, exp)
        End Function

        Public Shared Function Deserialize(ByVal input As String) As typeNameNatuerlichePersonPartner
            Dim sr As StringReader = Nothing
            Try
                sr = New StringReader(input)
                ' Accepts only XML with this type's root; base-rooted XML throws
                ' InvalidOperationException.
                Return CType(Serializer.Deserialize(XmlReader.Create(sr)), typeNameNatuerlichePersonPartner)
            Finally
                If Not sr Is Nothing Then sr.Dispose()
            End Try
        End Function
        Public Shared Function Deserialize(ByVal s As Stream) As typeNameNatuerlichePersonPartner
            Return CType(Serializer.Deserialize(s), typeNameNatuerlichePersonPartner)
        End Function
        ''' <summary>
        ''' Saves the XML representation of this object to the Filename with the given Encoding
        ''' </summary>
        ''' <param name="fileName">XML file to place representation in</param>
        ''' <param name="encoding">Encoding to use</param>
        ''' <param name="exception">If operation fails, contains the exception reason</param>
        ''' <returns>True if save succeeds, False if not</returns>
        Public Overridable Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As Exception) As Boolean
            exception = Nothing
            Try
                SaveToFile(fileName, encoding)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Saves the XML representation of this object to the Filename with UTF8 encoding
        ''' </summary>
        ''' <param name="fileName">XML file to place representation in</param>
        ''' <param name="exception">If operation fails, contains the exception reason</param>
        ''' <returns>True if save succeeds, False if not</returns>
        Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
            Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
        End Function

        ''' <summary>
        ''' Saves the XML representation of this object to the Filename with UTF8 encoding
        ''' </summary>
        ''' <param name="fileName">XML file to place representation in</param>
        Public Overridable Sub SaveToFile(ByVal fileName As String)
            SaveToFile(fileName, System.Text.Encoding.UTF8)
        End Sub

        ''' <summary>
        ''' Saves the XML representation of this object to the Filename with the given Encoding
        ''' </summary>
        ''' <param name="fileName">XML file to place representation in</param>
        ''' <param name="encoding">Encoding to use</param>
        Public Overridable Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
            Dim sw As StreamWriter = Nothing
            Try
                ' Binds to this class's Serialize, so the file gets this type's root element.
                Dim xml As String = Me.Serialize(encoding)
                sw = New StreamWriter(fileName, False, encoding)
                sw.WriteLine(xml)
                sw.Close()
            Finally
                If Not sw Is Nothing Then sw.Dispose()
            End Try
        End Sub

        ''' <summary>
        ''' Loads the XML from the given file name
        ''' </summary>
        ''' <param name="fileName">File to load from</param>
        ''' <param name="encoding">Encoding to use</param>
        ''' <param name="obj">Object loaded from XML</param>
        ''' <param name="exception">If failure, contains the reason</param>
        ''' <returns>True if succeeds, False if not</returns>
        Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As typeNameNatuerlichePersonPartner, ByRef exception As Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = LoadFromFile(fileName, encoding)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Loads the XML from the given file name with UTF8 Encoding
        ''' </summary>
        ''' <param name="fileName">File to load from</param>
        ''' <param name="obj">Object loaded from XML</param>
        ''' <param name="exception">If failure, contains the reason</param>
        ''' <returns>True if succeeds, False if not</returns>
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeNameNatuerlichePersonPartner, ByRef exception As Exception) As Boolean
            Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
        End Function

        ''' <summary>
        ''' Loads the XML from the given file name with UTF8 Encoding
        ''' </summary>
        ''' <param name="fileName">File to load from</param>
        ''' <param name="obj">Object loaded from XML</param>
        ''' <returns>True if succeeds, False if not</returns>
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeNameNatuerlichePersonPartner) As Boolean
            Dim exp As Exception = Nothing
            Return LoadFromFile(fileName, obj, exp)
        End Function

        Public Shared Function LoadFromFile(ByVal fileName As String) As typeNameNatuerlichePersonPartner
            Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
        End Function

        Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As typeNameNatuerlichePersonPartner
            Dim fs As FileStream = Nothing
            Dim sr As StreamReader = Nothing
            Try
                fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                sr = New StreamReader(fs, encoding)
                Dim xml As String = sr.ReadToEnd()
                sr.Close()
                fs.Close()
                ' Resolves to this class's shared Deserialize, so the file must carry this type's
                ' root.
                Return Deserialize(xml)
            Finally
                If Not fs Is Nothing Then fs.Dispose()
                If Not sr Is Nothing Then sr.Dispose()
            End Try
        End Function
#End Region
    End Class

End Namespace
