' Holds the name data of one natural person and converts it to and from indented XML.
' familienname, ehename, lebenspartnerschaftsname and geburtsname each appear in a typeNachname
' form and in an unstructured form. Alongside them are lists of former family names and former
' given names, vornamen, rufname and three optional text fields. Each single-valued member is
' written only when its ShouldSerialize method returns True, and list members become repeated
' elements, so an object with nothing set serializes to just its root element. All conversions
' share one lazily built serializer. The file methods build on Serialize and Deserialize, and the
' Boolean overloads turn exceptions into a False result.
Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO

''' <summary>
''' Name einer natürlichen Person
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.NameNatuerlichePersonMitNachweisOhnePflichtangaben", [Namespace]:="http://www.osci.de/xmeld33")>  _
Public Class typeNameNatuerlichePersonMitNachweisOhnePflichtangaben
    
    Public Property familienname() As typeNachname
        Get
            Return Me.mfamilienname
        End Get
        Set
            Me.mfamilienname = value
        End Set
    End Property
    
    ''' <summary>
    ''' XmlElement maps this property to the element familienname.unstrukturiert, a name a VB
    ''' identifier cannot carry because of the dot. Nothing here stops both this and familienname
    ''' from being set; each is written independently whenever it is not Nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("familienname.unstrukturiert")>  _
    Public Property familiennameunstrukturiert() As typeFamiliennameUnstrukturiert
        Get
            Return Me.mfamiliennameunstrukturiert
        End Get
        Set
            Me.mfamiliennameunstrukturiert = value
        End Set
    End Property
    
    Public Property ehename() As typeNachname
        Get
            Return Me.mehename
        End Get
        Set
            Me.mehename = value
        End Set
    End Property
    
    ''' <summary>
    ''' Same dotted element mapping for ehename.unstrukturiert. This variant uses AllgemeinerName,
    ''' while the family name variant uses typeFamiliennameUnstrukturiert.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("ehename.unstrukturiert")>  _
    Public Property ehenameunstrukturiert() As AllgemeinerName
        Get
            Return Me.mehenameunstrukturiert
        End Get
        Set
            Me.mehenameunstrukturiert = value
        End Set
    End Property
    
    Public Property lebenspartnerschaftsname() As typeNachname
        Get
            Return Me.mlebenspartnerschaftsname
        End Get
        Set
            Me.mlebenspartnerschaftsname = value
        End Set
    End Property
    
    ''' <summary>
    ''' Element lebenspartnerschaftsname.unstrukturiert, the unstructured counterpart of
    ''' lebenspartnerschaftsname; both can be written together.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("lebenspartnerschaftsname.unstrukturiert")>  _
    Public Property lebenspartnerschaftsnameunstrukturiert() As AllgemeinerName
        Get
            Return Me.mlebenspartnerschaftsnameunstrukturiert
        End Get
        Set
            Me.mlebenspartnerschaftsnameunstrukturiert = value
        End Set
    End Property
    
    Public Property geburtsname() As typeNachname
        Get
            Return Me.mgeburtsname
        End Get
        Set
            Me.mgeburtsname = value
        End Set
    End Property
    
    ''' <summary>
    ''' Element geburtsname.unstrukturiert, the unstructured counterpart of geburtsname; both can be
    ''' written together.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("geburtsname.unstrukturiert")>  _
    Public Property geburtsnameunstrukturiert() As AllgemeinerName
        Get
            Return Me.mgeburtsnameunstrukturiert
        End Get
        Set
            Me.mgeburtsnameunstrukturiert = value
        End Set
    End Property
    
    ''' <summary>
    ''' Because XmlElement is placed on an array, each entry is written as its own
    ''' frueherer.familienname element directly inside the parent, with no wrapper element. A
    ''' Nothing or empty array writes no element, and reading collects all such elements back into
    ''' the array in document order.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("frueherer.familienname")>  _
    Public Property fruehererfamilienname() As typeFruehererFamiliennameMitNachweis()
        Get
            Return Me.mfruehererfamilienname
        End Get
        Set
            Me.mfruehererfamilienname = value
        End Set
    End Property
    
    Public Property vornamen() As AllgemeinerName
        Get
            Return Me.mvornamen
        End Get
        Set
            Me.mvornamen = value
        End Set
    End Property
    
    Public Property rufname() As AllgemeinerName
        Get
            Return Me.mrufname
        End Get
        Set
            Me.mrufname = value
        End Set
    End Property
    
    ''' <summary>
    ''' Same repeated-element mapping for fruehere.vornamen. Each entry is written with the member
    ''' layout of typeFruehereVornamenMitNachweisOhnePflichtangaben by this class's serializer, not
    ''' through that class's own Serialize method.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("fruehere.vornamen")>  _
    Public Property frueherevornamen() As typeFruehereVornamenMitNachweisOhnePflichtangaben()
        Get
            Return Me.mfrueherevornamen
        End Get
        Set
            Me.mfrueherevornamen = value
        End Set
    End Property
    
    ''' <summary>
    ''' Free text with no format check; ShouldSerializedoktorgrad drops it from the XML when it is
    ''' Nothing or empty.
    ''' </summary>
    Public Property doktorgrad() As String
        Get
            Return Me.mdoktorgrad
        End Get
        Set
            Me.mdoktorgrad = value
        End Set
    End Property
    
    Public Property ordensname() As String
        Get
            Return Me.mordensname
        End Get
        Set
            Me.mordensname = value
        End Set
    End Property
    
    Public Property kuenstlername() As String
        Get
            Return Me.mkuenstlername
        End Get
        Set
            Me.mkuenstlername = value
        End Set
    End Property
    
    ''' <summary>
    ''' The property setters store the given reference as is. A caller that later changes an object
    ''' or array it passed in therefore also changes this object's data.
    ''' </summary>
    Private mfamilienname As typeNachname
    
    Private mfamiliennameunstrukturiert As typeFamiliennameUnstrukturiert
    
    Private mehename As typeNachname
    
    Private mehenameunstrukturiert As AllgemeinerName
    
    Private mlebenspartnerschaftsname As typeNachname
    
    Private mlebenspartnerschaftsnameunstrukturiert As AllgemeinerName
    
    Private mgeburtsname As typeNachname
    
    Private mgeburtsnameunstrukturiert As AllgemeinerName
    
    Private mfruehererfamilienname() As typeFruehererFamiliennameMitNachweis
    
    Private mvornamen As AllgemeinerName
    
    Private mrufname As AllgemeinerName
    
    Private mfrueherevornamen() As typeFruehereVornamenMitNachweisOhnePflichtangaben
    
    Private mdoktorgrad As String
    
    Private mordensname As String
    
    Private mkuenstlername As String
    
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    ''' <summary>
    ''' XmlSerializer finds these methods by name and skips the element when one returns False. For
    ''' object members that means the field is Nothing.
    ''' </summary>
    Public Overridable Function ShouldSerializefamilienname() As Boolean
        Return Not object.Equals(Me.mfamilienname,Nothing)
    End Function
    
    Public Overridable Function ShouldSerializefamiliennameunstrukturiert() As Boolean
        Return Not object.Equals(Me.mfamiliennameunstrukturiert,Nothing)
    End Function
    
    Public Overridable Function ShouldSerializeehename() As Boolean
        Return Not object.Equals(Me.mehename,Nothing)
    End Function
    
    Public Overridable Function ShouldSerializeehenameunstrukturiert() As Boolean
        Return Not object.Equals(Me.mehenameunstrukturiert,Nothing)
    End Function
    
    Public Overridable Function ShouldSerializelebenspartnerschaftsname() As Boolean
        Return Not object.Equals(Me.mlebenspartnerschaftsname,Nothing)
    End Function
    
    Public Overridable Function ShouldSerializelebenspartnerschaftsnameunstrukturiert() As Boolean
        Return Not object.Equals(Me.mlebenspartnerschaftsnameunstrukturiert,Nothing)
    End Function
    
    Public Overridable Function ShouldSerializegeburtsname() As Boolean
        Return Not object.Equals(Me.mgeburtsname,Nothing)
    End Function
    
    Public Overridable Function ShouldSerializegeburtsnameunstrukturiert() As Boolean
        Return Not object.Equals(Me.mgeburtsnameunstrukturiert,Nothing)
    End Function
    
    Public Overridable Function ShouldSerializevornamen() As Boolean
        Return Not object.Equals(Me.mvornamen,Nothing)
    End Function
    
    Public Overridable Function ShouldSerializerufname() As Boolean
        Return Not object.Equals(Me.mrufname,Nothing)
    End Function
    
    ''' <summary>
    ''' The string members use IsNullOrEmpty, so doktorgrad = "" is omitted just like Nothing.
    ''' Reading that XML back leaves the property at Nothing, not an empty string.
    ''' </summary>
    Public Overridable Function ShouldSerializedoktorgrad() As Boolean
        Return Not String.IsNullOrEmpty(Me.doktorgrad)
    End Function
    
    Public Overridable Function ShouldSerializeordensname() As Boolean
        Return Not String.IsNullOrEmpty(Me.ordensname)
    End Function
    
    Public Overridable Function ShouldSerializekuenstlername() As Boolean
        Return Not String.IsNullOrEmpty(Me.kuenstlername)
    End Function
    
    ''' <summary>
    ''' Builds the serializer on the first call, stores it in the shared field and returns that
    ''' instance to every later Serialize and Deserialize call of this class.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (typeNameNatuerlichePersonMitNachweisOhnePflichtangaben._serializerXml Is Nothing) Then
                typeNameNatuerlichePersonMitNachweisOhnePflichtangaben._serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typeNameNatuerlichePersonMitNachweisOhnePflichtangaben))
            End If
            Return typeNameNatuerlichePersonMitNachweisOhnePflichtangaben._serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Produces the same layout as the other classes: two-space indentation and attributes on
    ''' separate lines, written to a memory buffer and read back as a string.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim writer As StreamReader = Nothing
        Dim memory As MemoryStream = Nothing
        Try
            memory = New MemoryStream
            Dim settings As New XmlWriterSettings()
            settings.Indent = true
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = true
            Dim xmlOut As XmlWriter = XmlWriter.Create(memory, settings)
            SerializerXml.Serialize(xmlOut, Me)
            ' Rewinds the buffer so the StreamReader starts at the first written byte instead of
            ' at the end.
            memory.Seek(0, SeekOrigin.Begin)
            writer = New StreamReader(memory)
            Serialize = writer.ReadToEnd
        Finally
            If (Not (writer) Is Nothing) Then
                writer.Dispose
            End If
            If (Not (memory) Is Nothing) Then
                memory.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Never throws. obj and exception are reset first, so on failure the caller sees obj =
    ''' Nothing, the exception and a False result.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeNameNatuerlichePersonMitNachweisOhnePflichtangaben, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = Deserialize(input)
            Deserialize = true
        Catch ex As System.Exception
            exception = ex
            Deserialize = false
        End Try
    End Function
    
    ''' <summary>
    ''' Convenience overload that discards the exception from the three-argument version.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeNameNatuerlichePersonMitNachweisOhnePflichtangaben) As Boolean
        Dim ex As System.Exception = Nothing
        Return Deserialize(input, obj, ex)
    End Function
    
    ''' <summary>
    ''' Throws on malformed XML or a root element that does not match this type; the StringReader is
    ''' disposed in Finally in every case.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As typeNameNatuerlichePersonMitNachweisOhnePflichtangaben
        Dim reader As StringReader = Nothing
        Try
            reader = New StringReader(input)
            Deserialize = CType(typeNameNatuerlichePersonMitNachweisOhnePflichtangaben.SerializerXml.Deserialize(XmlReader.Create(reader)),typeNameNatuerlichePersonMitNachweisOhnePflichtangaben)
        Finally
            If (Not (reader) Is Nothing) Then
                reader.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Starts at the stream's current position and leaves the stream open for the caller to close.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As typeNameNatuerlichePersonMitNachweisOhnePflichtangaben
        Deserialize = CType(typeNameNatuerlichePersonMitNachweisOhnePflichtangaben.SerializerXml.Deserialize(s),typeNameNatuerlichePersonMitNachweisOhnePflichtangaben)
    End Function
    
    ''' <summary>
    ''' Returns False and the caught exception instead of throwing when saving fails.
    ''' </summary>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            SaveToFile = true
        Catch e As System.Exception
            exception = e
            SaveToFile = false
        End Try
    End Function
    
    ''' <summary>
    ''' The XML string is built before the file is touched. CreateText then truncates any existing
    ''' file, and the text is written with a trailing line break.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim fileWriter As StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            fileWriter = xmlFile.CreateText
            fileWriter.WriteLine(xmlString)
            fileWriter.Close
        Finally
            If (Not (fileWriter) Is Nothing) Then
                fileWriter.Dispose
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' Returns False, obj = Nothing and the exception when the file is missing, unreadable or not
    ''' valid for this type.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeNameNatuerlichePersonMitNachweisOhnePflichtangaben, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            LoadFromFile = true
        Catch ex As System.Exception
            exception = ex
            LoadFromFile = false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeNameNatuerlichePersonMitNachweisOhnePflichtangaben) As Boolean
        Dim ex As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, ex)
    End Function
    
    ''' <summary>
    ''' The file must already exist because of FileMode.Open. Its full text is read into memory and
    ''' the handles are closed before Deserialize parses it.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As typeNameNatuerlichePersonMitNachweisOhnePflichtangaben
        Dim inputFile As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            inputFile = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(inputFile)
            Dim xmlString As String = sr.ReadToEnd
            ' Closing here and disposing again in Finally is harmless; the Finally block matters
            ' when opening or reading throws before these lines are reached.
            sr.Close
            inputFile.Close
            LoadFromFile = typeNameNatuerlichePersonMitNachweisOhnePflichtangaben.Deserialize(xmlString)
        Finally
            If (Not (inputFile) Is Nothing) Then
                inputFile.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
End Class
