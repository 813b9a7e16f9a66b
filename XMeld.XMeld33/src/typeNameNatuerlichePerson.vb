' Holds a set of optional name parts and converts the object to and from XML. Most family-type
' names appear twice, once as a typeNachname and once in an unstructured form, and the object also
' carries two repeating lists and three plain strings. Each scalar part is written only when its
' ShouldSerialize method returns True, and each array entry becomes one element. A single
' serializer is cached per class. Five XmlInclude attributes register subclasses, so this
' serializer can also write and read those types, which are marked with xsi:type. SaveToFile and
' LoadFromFile go through Serialize and Deserialize(String), and the Boolean overloads turn
' exceptions into a False result.
Option Strict On
Option Explicit On

Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO


''' <summary>
'''Name einer natürlichen Person (unstrukturierte und strukturierte Form)
'''Als „strukturierter Name“ kann nur ein unstrukturierter Name abgebildet werden.
'''Für den Start ist die Struktur des Namens vorgegeben.
'''A_050008
'''
'''</summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute("type.NameNatuerlichePerson", Namespace:="http://www.osci.de/xmeld33"),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(typeFortschreibungIdentifikationNameNatuerlichePerson)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(typeNameNatuerlichePersonAktuell)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(typeNameNatuerlichePersonPartner)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(typeNameNatuerlichePersonKind)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(typeNameNatuerlichePersonGesetzlicherVertreter))>  _
Public Class typeNameNatuerlichePerson
    
    ''' <summary>
    ''' The structured and unstructured forms of a part sit in separate fields. Nothing here stops
    ''' both from being set, and each is written whenever it is not Nothing.
    ''' </summary>
    Private mfamilienname As typeNachname
    
    Private mfamiliennameunstrukturiert As typeFamiliennameUnstrukturiert
    
    Private mehename As typeNachname
    
    Private mehenameunstrukturiert As AllgemeinerName
    
    Private mlebenspartnerschaftsname As typeNachname
    
    Private mlebenspartnerschaftsnameunstrukturiert As AllgemeinerName
    
    Private mgeburtsname As typeNachname
    
    Private mgeburtsnameunstrukturiert As AllgemeinerName
    
    ''' <summary>
    ''' Writing a Nothing array and writing an empty array both produce no frueherer.familienname
    ''' elements.
    ''' </summary>
    Private mfruehererfamilienname() As typeFruehererFamilienname
    
    Private mvornamen As AllgemeinerName
    
    Private mrufname As AllgemeinerName
    
    ''' <summary>
    ''' Behaves like the former family name array: no entries means no elements in the output.
    ''' </summary>
    Private mfruehereVornamen() As AllgemeinerName
    
    ''' <summary>
    ''' Unlike the other parts, these three are plain strings, and their ShouldSerialize methods
    ''' treat an empty string the same as Nothing.
    ''' </summary>
    Private mdoktorgrad As String
    
    Private mordensname As String
    
    Private mkuenstlername As String
    
    Public Property familienname As typeNachname
        Get
            Return Me.mfamilienname
        End Get
        Set
            Me.mfamilienname = Value
        End Set
    End Property
    
    ''' <summary>
    ''' The element name contains a dot, which a property name cannot, so it is set here explicitly.
    ''' Renaming the property does not change the XML, but changing this string does.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("familienname.unstrukturiert")>  _
    Public Property familiennameunstrukturiert As typeFamiliennameUnstrukturiert
        Get
            Return Me.mfamiliennameunstrukturiert
        End Get
        Set
            Me.mfamiliennameunstrukturiert = Value
        End Set
    End Property
    
    Public Property ehename As typeNachname
        Get
            Return Me.mehename
        End Get
        Set
            Me.mehename = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("ehename.unstrukturiert")>  _
    Public Property ehenameunstrukturiert As AllgemeinerName
        Get
            Return Me.mehenameunstrukturiert
        End Get
        Set
            Me.mehenameunstrukturiert = Value
        End Set
    End Property
    
    Public Property lebenspartnerschaftsname As typeNachname
        Get
            Return Me.mlebenspartnerschaftsname
        End Get
        Set
            Me.mlebenspartnerschaftsname = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("lebenspartnerschaftsname.unstrukturiert")>  _
    Public Property lebenspartnerschaftsnameunstrukturiert As AllgemeinerName
        Get
            Return Me.mlebenspartnerschaftsnameunstrukturiert
        End Get
        Set
            Me.mlebenspartnerschaftsnameunstrukturiert = Value
        End Set
    End Property
    
    Public Property geburtsname As typeNachname
        Get
            Return Me.mgeburtsname
        End Get
        Set
            Me.mgeburtsname = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("geburtsname.unstrukturiert")>  _
    Public Property geburtsnameunstrukturiert As AllgemeinerName
        Get
            Return Me.mgeburtsnameunstrukturiert
        End Get
        Set
            Me.mgeburtsnameunstrukturiert = Value
        End Set
    End Property
    
    ''' <summary>
    ''' An XmlElement attribute on an array writes each entry as its own frueherer.familienname
    ''' element directly inside the parent, with no enclosing list element. Reading collects every
    ''' such sibling back into the array.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("frueherer.familienname")>  _
    Public Property fruehererfamilienname() As typeFruehererFamilienname()
        Get
            Return Me.mfruehererfamilienname
        End Get
        Set
            Me.mfruehererfamilienname = Value
        End Set
    End Property
    
    Public Property vornamen As AllgemeinerName
        Get
            Return Me.mvornamen
        End Get
        Set
            Me.mvornamen = Value
        End Set
    End Property
    
    Public Property rufname As AllgemeinerName
        Get
            Return Me.mrufname
        End Get
        Set
            Me.mrufname = Value
        End Set
    End Property
    
    ''' <summary>
    ''' Written the same way as fruehererfamilienname: the entries appear as sibling
    ''' fruehereVornamen elements with no wrapper.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("fruehereVornamen")>  _
    Public Property fruehereVornamen() As AllgemeinerName()
        Get
            Return Me.mfruehereVornamen
        End Get
        Set
            Me.mfruehereVornamen = Value
        End Set
    End Property
    
    Public Property doktorgrad As String
        Get
            Return Me.mdoktorgrad
        End Get
        Set
            Me.mdoktorgrad = Value
        End Set
    End Property
    
    Public Property ordensname As String
        Get
            Return Me.mordensname
        End Get
        Set
            Me.mordensname = Value
        End Set
    End Property
    
    Public Property kuenstlername As String
        Get
            Return Me.mkuenstlername
        End Get
        Set
            Me.mkuenstlername = Value
        End Set
    End Property
    
    ''' <summary>
    ''' Built for this class, including the XmlInclude subclasses, on first access and shared by all
    ''' instances. Subclasses keep their own separate cache.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(typeNameNatuerlichePerson))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Each ShouldSerialize method lets the serializer omit a Nothing part instead of writing an
    ''' empty element. The two array properties have no such method, and the serializer writes
    ''' nothing for a Nothing array by itself.
    ''' </summary>
    Public Overridable Function ShouldSerializefamilienname() As Boolean
        Return Not Object.Equals(Me.mfamilienname, Nothing)
    End Function
    
    Public Overridable Function ShouldSerializefamiliennameunstrukturiert() As Boolean
        Return Not Object.Equals(Me.mfamiliennameunstrukturiert, Nothing)
    End Function
    
    Public Overridable Function ShouldSerializeehename() As Boolean
        Return Not Object.Equals(Me.mehename, Nothing)
    End Function
    
    Public Overridable Function ShouldSerializeehenameunstrukturiert() As Boolean
        Return Not Object.Equals(Me.mehenameunstrukturiert, Nothing)
    End Function
    
    Public Overridable Function ShouldSerializelebenspartnerschaftsname() As Boolean
        Return Not Object.Equals(Me.mlebenspartnerschaftsname, Nothing)
    End Function
    
    Public Overridable Function ShouldSerializelebenspartnerschaftsnameunstrukturiert() As Boolean
        Return Not Object.Equals(Me.mlebenspartnerschaftsnameunstrukturiert, Nothing)
    End Function
    
    Public Overridable Function ShouldSerializegeburtsname() As Boolean
        Return Not Object.Equals(Me.mgeburtsname, Nothing)
    End Function
    
    Public Overridable Function ShouldSerializegeburtsnameunstrukturiert() As Boolean
        Return Not Object.Equals(Me.mgeburtsnameunstrukturiert, Nothing)
    End Function
    
    Public Overridable Function ShouldSerializevornamen() As Boolean
        Return Not Object.Equals(Me.mvornamen, Nothing)
    End Function
    
    Public Overridable Function ShouldSerializerufname() As Boolean
        Return Not Object.Equals(Me.mrufname, Nothing)
    End Function
    
    ''' <summary>
    ''' Reads through the property and uses IsNullOrEmpty, so a doktorgrad of "" is dropped just
    ''' like Nothing. An empty element read from XML therefore disappears on the next save.
    ''' </summary>
    Public Overridable Function ShouldSerializedoktorgrad() As Boolean
        Return Not (String.IsNullOrEmpty(Me.doktorgrad))
    End Function
    
    Public Overridable Function ShouldSerializeordensname() As Boolean
        Return Not (String.IsNullOrEmpty(Me.ordensname))
    End Function
    
    Public Overridable Function ShouldSerializekuenstlername() As Boolean
        Return Not (String.IsNullOrEmpty(Me.kuenstlername))
    End Function
    
    ''' <summary>
    ''' Because the serializer knows the XmlInclude types, calling this on a subclass instance
    ''' through a variable of this type writes the subclass's data under this class's root, marked
    ''' with xsi:type.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim r As StreamReader = Nothing
        Dim m As MemoryStream = Nothing
        
        Try
            
            m = New MemoryStream
            
            Dim xws As XmlWriterSettings = New XmlWriterSettings
            xws.Indent = True
            xws.IndentChars = "  "
            xws.NewLineOnAttributes = True
            
            Dim xw As XmlWriter = xmlwriter.Create(m, xws)
            SerializerXml.Serialize(xw, Me)
            ' Rewinds because the writer left the position at the end of the stream.
            m.Seek(0, SeekOrigin.Begin)
            r = New StreamReader(m)
            Return r.ReadToEnd()
        Finally
            If (Not (r) Is Nothing) Then r.Dispose()
            If (Not (m) Is Nothing) Then m.Dispose()
        End Try
    End Function
    
    ''' <summary>
    ''' Clears both outputs first, so on failure obj is Nothing and exception carries the cause, and
    ''' the result is False.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As typeNameNatuerlichePerson, ByRef exception As System.Exception) As Boolean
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
    ''' Discards the exception and returns only the success flag.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As typeNameNatuerlichePerson) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' When the document's root carries the xsi:type of a type registered through XmlInclude, the
    ''' object returned is an instance of that type. A Nothing input or malformed XML throws.
    ''' </summary>
    Public Shared Function Deserialize(input As String) As typeNameNatuerlichePerson
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            Return CType(SerializerXml.Deserialize(xmlreader.Create(sr)), typeNameNatuerlichePerson)
        Finally
            If (Not (sr) Is Nothing) Then sr.Dispose()
        End Try
    End Function
    
    ''' <summary>
    ''' Starts at the stream's current position and leaves the stream open, so the caller keeps
    ''' ownership of it.
    ''' </summary>
    Public Shared Function Deserialize(s As Stream) As typeNameNatuerlichePerson
        Return CType(SerializerXml.Deserialize(s), typeNameNatuerlichePerson)
    End Function
    
    ''' <summary>
    ''' A non-throwing wrapper: any error from serialization or file access becomes a False result
    ''' together with the exception.
    ''' </summary>
    Public Overridable Function SaveToFile(fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            Me.SaveToFile(fileName)
            Return True
        Catch e As System.Exception
            exception = e
            Return False
        End Try
    End Function
    
    ''' <summary>
    ''' Me.Serialize is a virtual call, but subclasses here hide it with Overloads instead of
    ''' overriding it, so calling through this type always runs this class's Serialize. The XML is
    ''' built before the file is created or truncated.
    ''' </summary>
    Public Overridable Sub SaveToFile(fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            Dim xml As String = Me.Serialize
            
            Dim fi As FileInfo = New FileInfo(fileName)
            sw = fi.CreateText
            sw.WriteLine(xml)
            sw.Close
        Finally
            If (Not (sw) Is Nothing) Then sw.Dispose()
        End Try
    End Sub
    
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As typeNameNatuerlichePerson, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As typeNameNatuerlichePerson) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' FileMode.Open requires the file to exist. The whole text is read into memory and then parsed
    ''' by Deserialize(String), so the result can be an included subclass.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String) As typeNameNatuerlichePerson
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim xml As String = sr.ReadToEnd
            ' Closing both streams before parsing releases the file even if Deserialize throws.
            ' The Finally block disposes them again for the case where reading itself fails.
            sr.Close
            fs.Close
            Return Deserialize(xml)
        Finally
            If (Not (fs) Is Nothing) Then fs.Dispose()
            If (Not (sr) Is Nothing) Then sr.Dispose()
        End Try
    End Function
End Class
