' Holds document data for an anonymous XML type in the xjustiz namespace and converts it to and
' from XML text and files through one shared XmlSerializer. Each property wraps a private field.
' What gets written is decided by the ShouldSerialize functions, which XmlSerializer calls by name
' for the matching property. Serialize renders an indented string, and SaveToFile writes that
' string to disk. LoadFromFile reads a file's whole text and passes it to the string Deserialize,
' so files and strings share one format. The two Boolean values and the Date are written only
' after their setters have run, because those setters raise the flags that their ShouldSerialize
' functions return.
Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO
''' <remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeGDSDokumentXjustizfachspezifischeDaten
    
    ''' <summary>
    ''' Nothing by default, and ShouldSerializedokumentklasse keeps the element out of the XML until
    ''' a value not equal to Nothing is assigned; scan below is handled the same way.
    ''' </summary>
    Private mdokumentklasse As CodeGDSDokumentklasseTyp3
    
    Private mdokumententyp As CodeGDSDokumenttypTyp3
    
    Private manzeigename As String
    
    ''' <summary>
    ''' The XmlElement attribute on the property writes each entry as its own person element
    ''' directly under this node, with no wrapping array element; Nothing writes none.
    ''' </summary>
    Private mperson() As TypeGDSRefBeteiligtennummer
    
    ''' <summary>
    ''' The False default alone never reaches the XML: the element appears only once the
    ''' akteneinsicht setter has raised _shouldSerializeakteneinsicht.
    ''' </summary>
    Private makteneinsicht As Boolean = false
    
    ''' <summary>
    ''' The property maps to xs:date, so only the date part is written; a value holding 2 pm of some
    ''' day reads back as midnight of that day.
    ''' </summary>
    Private mveraktungsdatum As Date
    
    Private mscan As TypeGDSDokumentXjustizfachspezifischeDatenScan
    
    Private mabsenderAnzeigename As String
    
    Private madressatAnzeigename As String
    
    ''' <summary>
    ''' Like person, each entry becomes its own verweis element; datei below behaves the same.
    ''' </summary>
    Private mverweis() As TypeGDSDokumentXjustizfachspezifischeDatenVerweis
    
    Private mdatei() As TypeGDSDokumentXjustizfachspezifischeDatenDatei
    
    ''' <summary>
    ''' Starts True while its flag starts False, so a new instance writes no
    ''' ruecksendungEEB.erforderlich element until the property is set.
    ''' </summary>
    Private mruecksendungEEBerforderlich As Boolean = true
    
    '''<remarks/>
    Public Property dokumentklasse() As CodeGDSDokumentklasseTyp3
        Get
            Return Me.mdokumentklasse
        End Get
        Set
            Me.mdokumentklasse = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property dokumententyp() As CodeGDSDokumenttypTyp3
        Get
            Return Me.mdokumententyp
        End Get
        Set
            Me.mdokumententyp = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property anzeigename() As String
        Get
            Return Me.manzeigename
        End Get
        Set
            Me.manzeigename = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("person")>  _
    Public Property person() As TypeGDSRefBeteiligtennummer()
        Get
            Return Me.mperson
        End Get
        Set
            Me.mperson = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property akteneinsicht() As Boolean
        Get
            Return Me.makteneinsicht
        End Get
        Set
            Me.makteneinsicht = value
            ' XmlSerializer assigns through this setter when it reads an akteneinsicht element, so
            ' a loaded object writes the element back out on the next Serialize.
            Me._shouldSerializeakteneinsicht = true
        End Set
    End Property
    ''' <summary>
    ''' Nothing here resets this flag, so after any assignment the element stays in the output, even
    ''' if the value is set back to False.
    ''' </summary>
    Private _shouldSerializeakteneinsicht As Boolean
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property veraktungsdatum() As Date
        Get
            Return Me.mveraktungsdatum
        End Get
        Set
            Me.mveraktungsdatum = value
            ' Without an assignment the flag stays False, so the default Date value of a new
            ' instance is never written.
            Me._shouldSerializeveraktungsdatum = true
        End Set
    End Property
    Private _shouldSerializeveraktungsdatum As Boolean
    
    '''<remarks/>
    Public Property scan() As TypeGDSDokumentXjustizfachspezifischeDatenScan
        Get
            Return Me.mscan
        End Get
        Set
            Me.mscan = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property absenderAnzeigename() As String
        Get
            Return Me.mabsenderAnzeigename
        End Get
        Set
            Me.mabsenderAnzeigename = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property adressatAnzeigename() As String
        Get
            Return Me.madressatAnzeigename
        End Get
        Set
            Me.madressatAnzeigename = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("verweis")>  _
    Public Property verweis() As TypeGDSDokumentXjustizfachspezifischeDatenVerweis()
        Get
            Return Me.mverweis
        End Get
        Set
            Me.mverweis = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("datei")>  _
    Public Property datei() As TypeGDSDokumentXjustizfachspezifischeDatenDatei()
        Get
            Return Me.mdatei
        End Get
        Set
            Me.mdatei = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("ruecksendungEEB.erforderlich")>  _
    Public Property ruecksendungEEBerforderlich() As Boolean
        Get
            Return Me.mruecksendungEEBerforderlich
        End Get
        Set
            Me.mruecksendungEEBerforderlich = value
            ' As with akteneinsicht, any assignment marks the element for output, even False,
            ' so an explicit False is written and read back.
            Me._shouldSerializeruecksendungEEBerforderlich = true
        End Set
    End Property
    Private _shouldSerializeruecksendungEEBerforderlich As Boolean
    
    ''' <summary>
    ''' Shared by all instances, so the serializer is built on first use instead of on every call.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer
    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            'If we have cached the serializer we do not need to re-create it.
            If _serializerXml Is Nothing Then _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeGDSDokumentXjustizfachspezifischeDaten))
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Method should be used in order to prevent serializing of empty instance node
    ''' </summary>
    Public Overridable Function ShouldSerializeakteneinsicht() As Boolean
              Return _shouldSerializeakteneinsicht
    End Function
    Public Overridable Function ShouldSerializeveraktungsdatum() As Boolean
              Return _shouldSerializeveraktungsdatum
    End Function
    Public Overridable Function ShouldSerializeruecksendungEEBerforderlich() As Boolean
              Return _shouldSerializeruecksendungEEBerforderlich
    End Function
    Public Overridable Function ShouldSerializedokumentklasse() As Boolean
        ' Object.Equals accepts a Nothing argument without throwing; when dokumentklasse equals
        ' Nothing the element is left out.
        Return Not Object.Equals(dokumentklasse, Nothing)
    End Function
    Public Overridable Function ShouldSerializedokumententyp() As Boolean
        Return Not Object.Equals(dokumententyp, Nothing)
    End Function
    Public Overridable Function ShouldSerializescan() As Boolean
        Return Not Object.Equals(scan, Nothing)
    End Function
    Public Overridable Function ShouldSerializeanzeigename() As Boolean
        ' IsNullOrEmpty treats an empty string like Nothing: with anzeigename = "" no element is
        ' written, and after a round trip the property reads back as Nothing.
        Return Not String.IsNullOrEmpty(anzeigename)
    End Function
    Public Overridable Function ShouldSerializeabsenderAnzeigename() As Boolean
        Return Not String.IsNullOrEmpty(absenderAnzeigename)
    End Function
    Public Overridable Function ShouldSerializeadressatAnzeigename() As Boolean
        Return Not String.IsNullOrEmpty(adressatAnzeigename)
    End Function
    ''' <summary>
    ''' Serializes current TypeGDSDokumentXjustizfachspezifischeDaten object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        Dim str As String
        ' Despite its name, xmlTextWriter is a StreamReader that reads the written bytes back; it
        ' and the stream are declared outside the Try so the Finally can dispose whatever was
        ' created before a failure.
        Dim xmlTextWriter As StreamReader = Nothing
        Dim memoryStr As MemoryStream = Nothing

        Try
            'create an instance of the MemoryStream class 
            memoryStr = New MemoryStream()

            Dim settings As XmlWriterSettings
            settings = New XmlWriterSettings()
            ' Two-space indenting, with each attribute on its own line, changes only the layout;
            ' Deserialize reads compact and indented text alike.
            settings.Indent = True
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = True

            Dim xmlWriter As XmlWriter
            ' The writer fills the MemoryStream, which must then be rewound to position 0,
            ' otherwise ReadToEnd would start at the end and return an empty string.
            xmlWriter = XmlWriter.Create(memoryStr, settings)
            'serialize the object and write it to the xml document
            SerializerXml.Serialize(xmlWriter, Me)
            'reset the object
            memoryStr.Seek(0, SeekOrigin.Begin)
            'create an instance of the StreamReader class to read from the MemoryStream
            xmlTextWriter = New StreamReader(memoryStr)
            'read data from the memorystream
            str = xmlTextWriter.ReadToEnd
        Finally
            'Free up resources
            If (Not (xmlTextWriter) Is Nothing) Then
                xmlTextWriter.Dispose()
            End If

            ' Disposing the StreamReader already closes the MemoryStream; this call covers a
            ' failure that came before the reader existed.
            If (Not (memoryStr) Is Nothing) Then
                memoryStr.Dispose()
            End If
        End Try
        'return the serialized XML document
        Return str
    End Function

    ''' <summary>
    ''' Deserializes XML document into a TypeGDSDokumentXjustizfachspezifischeDaten object
    ''' </summary>
    ''' <param name="input">string XML value</param>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSDokumentXjustizfachspezifischeDaten, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        ' obj is cleared before the attempt, so on False the caller gets Nothing rather than an
        ' earlier object, and exception holds the cause; nothing is rethrown.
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
    ''' Same as the three-argument form, but the exception is discarded and only True or False
    ''' remains.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSDokumentXjustizfachspezifischeDaten) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(ByVal input As String) As TypeGDSDokumentXjustizfachspezifischeDaten
        Dim stringReader As StringReader = Nothing
        Try
            ' A Nothing input makes the StringReader constructor throw ArgumentNullException, and
            ' malformed XML makes the serializer throw InvalidOperationException; the Boolean
            ' overloads turn both into False.
            stringReader = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)), TypeGDSDokumentXjustizfachspezifischeDaten)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose()
            End If
        End Try
    End Function

    Public Shared Function Deserialize(ByVal s As Stream) As TypeGDSDokumentXjustizfachspezifischeDaten
        ' Reads from the stream's current position and leaves the stream open, so the caller keeps
        ' ownership and must dispose it.
        Return CType(SerializerXml.Deserialize(s), TypeGDSDokumentXjustizfachspezifischeDaten)
    End Function

    ''' <summary>
    ''' Serializes current TypeGDSDokumentXjustizfachspezifischeDaten object into file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            ' Any failure in serializing, creating or writing the file is caught and returned
            ' through exception instead of propagating.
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
            Dim xmlString As String = Serialize()
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            ' CreateText creates the file or overwrites an existing one with UTF-8 text, and
            ' WriteLine adds one line break after the XML.
            streamWriter = xmlFile.CreateText()
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Deserializes xml markup from file into an TypeGDSDokumentXjustizfachspezifischeDaten object
    ''' </summary>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="obj">Output TypeGDSDokumentXjustizfachspezifischeDaten object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if can deserialize object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSDokumentXjustizfachspezifischeDaten, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' A missing file and unreadable XML both end here as False with the exception set and
            ' obj left Nothing.
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSDokumentXjustizfachspezifischeDaten) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeGDSDokumentXjustizfachspezifischeDaten
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' FileMode.Open needs the file to exist and throws FileNotFoundException otherwise.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            ' Both readers are closed before parsing, so the file handle is released while
            ' Deserialize runs; the Finally disposals matter only when reading failed.
            sr.Close()
            file.Close()
            ' Parsing goes through the string overload, so file input follows the same XmlReader
            ' path as string input.
            Return Deserialize(xmlString)
        Finally
            If (Not (file) Is Nothing) Then
                file.Dispose()
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function
End Class
