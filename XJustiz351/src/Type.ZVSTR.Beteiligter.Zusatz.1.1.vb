Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization


''' <summary>
''' Extra details for one party: a ref.beteiligter reference, a free-text anrede.freitext and
''' two Boolean flags.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Type.ZVSTR.Beteiligter.Zusatz", [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeZVSTRBeteiligterZusatz
    
    '''<remarks/>
    Private _shouldSerializebetreuerMitAusschliesslichkeitserklaerung As Boolean
    
    '''<remarks/>
    Private _shouldSerializeglaeubigerNichtVorsteuerabzugsberechtigt As Boolean
    
    '''<remarks/>
    Private mrefbeteiligter As TypeGDSRefRollennummer
    
    '''<remarks/>
    Private manredefreitext As String
    
    '''<remarks/>
    Private mglaeubigerNichtVorsteuerabzugsberechtigt As Boolean
    
    '''<remarks/>
    Private mbetreuerMitAusschliesslichkeitserklaerung As Boolean
    
    '''<remarks/>
    Private Shared _serializerXml As XmlSerializer
    
    '''<remarks/>
    Public Sub New()
        ' Both flags start True. XmlSerializer creates objects through this constructor, so a
        ' flag element missing from the input reads back as True, not False.
        MyBase.New
        Me.mglaeubigerNichtVorsteuerabzugsberechtigt = true
        Me.mbetreuerMitAusschliesslichkeitserklaerung = true
    End Sub
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("ref.beteiligter")>  _
    Public Property refbeteiligter() As TypeGDSRefRollennummer
        Get
            ' The XML element is named "ref.beteiligter". Renaming the property leaves the XML
            ' unchanged; changing the attribute string does not.
            Return Me.mrefbeteiligter
        End Get
        Set
            Me.mrefbeteiligter = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("anrede.freitext")>  _
    Public Property anredefreitext() As String
        Get
            ' Written as element "anrede.freitext", which is independent of the property name.
            Return Me.manredefreitext
        End Get
        Set
            Me.manredefreitext = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property glaeubigerNichtVorsteuerabzugsberechtigt() As Boolean
        Get
            Return Me.mglaeubigerNichtVorsteuerabzugsberechtigt
        End Get
        Set
            Me.mglaeubigerNichtVorsteuerabzugsberechtigt = value
            Me._shouldSerializeglaeubigerNichtVorsteuerabzugsberechtigt = true
        End Set
    End Property
    
    '''<remarks/>
    Public Property betreuerMitAusschliesslichkeitserklaerung() As Boolean
        Get
            Return Me.mbetreuerMitAusschliesslichkeitserklaerung
        End Get
        Set
            Me.mbetreuerMitAusschliesslichkeitserklaerung = value
            Me._shouldSerializebetreuerMitAusschliesslichkeitserklaerung = true
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            ' Building an XmlSerializer is costly, so it is created once per type on first use
            ' and reused.
            If (TypeZVSTRBeteiligterZusatz._serializerXml Is Nothing) Then
                TypeZVSTRBeteiligterZusatz._serializerXml = new XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRBeteiligterZusatz))
            End If
            
            Return TypeZVSTRBeteiligterZusatz._serializerXml
        End Get
    End Property
    
    '''<summary>
    '''Test whether the serialized XML needs to contain or omit the XML element
    '''</summary>
    Public Overridable Function ShouldSerializeglaeubigerNichtVorsteuerabzugsberechtigt() As Boolean
        ' A boxed Boolean never equals Nothing, so this always returns True. The element is
        ' written for False as well: glaeubigerNichtVorsteuerabzugsberechtigt = False produces
        ' an element with the text "false".
        Return Not Object.Equals(Me.mglaeubigerNichtVorsteuerabzugsberechtigt, Nothing)
    End Function
    
    '''<summary>
    '''Test whether the serialized XML needs to contain or omit the XML element
    '''</summary>
    Public Overridable Function ShouldSerializebetreuerMitAusschliesslichkeitserklaerung() As Boolean
        ' Always True for the same reason. The result does not depend on whether the setter
        ' was called.
        Return Not Object.Equals(Me.mbetreuerMitAusschliesslichkeitserklaerung, Nothing)
    End Function
    
    '''<summary>
    '''Test whether the serialized XML needs to contain or omit the XML element
    '''</summary>
    Public Overridable Function ShouldSerializerefbeteiligter() As Boolean
        ' No ref.beteiligter element is written while the reference is Nothing.
        Return Not Object.Equals(Me.mrefbeteiligter, Nothing)
    End Function
    
    '''<summary>
    '''Test whether the serialized XML needs to contain or omit the XML element
    '''</summary>
    Public Overridable Function ShouldSerializeanredefreitext() As Boolean
        ' Nothing and "" both omit the element, so a salutation of "" reads back as Nothing
        ' after a round trip.
        Return Not String.IsNullOrEmpty(anredefreitext)
    End Function
    
    Public Overridable Function Serialize() As String
        Dim reader As StreamReader = Nothing
        Dim mem As MemoryStream = Nothing
        Try 
            mem = new MemoryStream
            Dim writerSettings As New XmlWriterSettings()
            writerSettings.Indent = true
            writerSettings.IndentChars = "  "
            writerSettings.NewLineOnAttributes = true
            Dim writer As XmlWriter = xmlWriter.Create(mem, writerSettings)
            SerializerXml.Serialize(writer, Me)
            
            ' The serializer leaves the stream at its end. Without rewinding, the string read
            ' back would be empty.
            mem.Seek(0, SeekOrigin.Begin)
            reader = new StreamReader(mem)
            ' Return inside Try still runs Finally, so both reader and mem are disposed once
            ' the text has been read.
            Return reader.ReadToEnd
        Finally
            If (Not (reader) Is Nothing) Then
                reader.Dispose
            End If
            If (Not (mem) Is Nothing) Then
                mem.Dispose
            End If
        End Try
    End Function
    
    '''<summary>
    '''Deserializes workflow markup into an TypeZVSTRBeteiligterZusatz object
    '''</summary>
    '''<param name="input">string workflow markup to deserialize</param>
    '''<param name="obj">Output TypeZVSTRBeteiligterZusatz object</param>
    '''<param name="exception">output Exception value if deserialize failed</param>
    '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRBeteiligterZusatz, ByRef exception As Exception) As Boolean
        ' Cleared first so that after a failure obj is Nothing and exception holds the cause.
        exception = Nothing
        obj = Nothing
        Try 
            obj = TypeZVSTRBeteiligterZusatz.Deserialize(input)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRBeteiligterZusatz) As Boolean
        Dim exception As Exception = Nothing
        ' Only True or False is returned here; the exception itself is dropped.
        Return Deserialize(input, obj, exception)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As TypeZVSTRBeteiligterZusatz
        Dim stringReader As System.IO.StringReader = Nothing
        Try 
            stringReader = new System.IO.StringReader(input)
            ' Nothing input throws in StringReader. Empty or malformed text throws
            ' InvalidOperationException from the serializer. Flag elements absent from the
            ' text keep the constructor's True.
            Return CType(TypeZVSTRBeteiligterZusatz.SerializerXml.Deserialize(XmlReader.Create(stringReader)),TypeZVSTRBeteiligterZusatz)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    '''<summary>
    '''Deserializes workflow markup into an TypeZVSTRBeteiligterZusatz object
    '''</summary>
    '''<param name="s">Stream from which to deserialize the object</param>
    '''<returns>Output TypeZVSTRBeteiligterZusatz object</returns>
    Public Shared Function Deserialize(ByVal s As Stream) As TypeZVSTRBeteiligterZusatz
        ' The caller owns s. It is read from its current position, with encoding taken from
        ' its bytes.
        Return CType(TypeZVSTRBeteiligterZusatz.SerializerXml.Deserialize(s),TypeZVSTRBeteiligterZusatz)
    End Function
    
    '''<summary>
    '''Serializes current TypeZVSTRBeteiligterZusatz object into file
    '''</summary>
    '''<param name="fileName">full path of outupt xml file</param>
    '''<param name="exception">output Exception value if failed</param>
    '''<returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try 
            SaveToFile(fileName)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try 
            ' Serialization happens before the file is opened, so an exception here leaves any
            ' existing file untouched.
            Dim xmlString As String = Serialize
            Dim xmlfile As New FileInfo(fileName)
            ' CreateText creates the file or overwrites an existing one, writing UTF-8.
            streamWriter = xmlfile.CreateText
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    '''<summary>
    '''Deserializes xml markup from file into an TypeZVSTRBeteiligterZusatz object
    '''</summary>
    '''<param name="fileName">string xml file to load and deserialize</param>
    '''<param name="obj">Output TypeZVSTRBeteiligterZusatz object</param>
    '''<param name="exception">output Exception value if deserialize failed</param>
    '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRBeteiligterZusatz, ByRef exception As Exception) As Boolean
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
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRBeteiligterZusatz) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeZVSTRBeteiligterZusatz
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            ' FileMode.Open throws FileNotFoundException for a missing file. The Boolean
            ' overloads report this as False.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            ' The file is read fully and closed before parsing, so it is not locked while the
            ' XML is processed.
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            Return TypeZVSTRBeteiligterZusatz.Deserialize(xmlString)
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
