' Holds the data of one appointment and converts it to and from XML in the xjustiz namespace
' through one shared XmlSerializer. Before writing a member, XmlSerializer calls the matching
' ShouldSerialize method. Object members are omitted while they are Nothing, and string members
' while they are Nothing or empty. oeffentlich is written only after its setter has run.
' teilnehmer is written as repeated elements. Serialize and Deserialize work on strings, and
' SaveToFile and LoadFromFile add file I/O around them. Each of these operations also has
' overloads that catch any exception and return a Boolean instead.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports System.Xml
Imports System.IO


''' <summary>
''' TypeName gives the schema type the dotted name Type.GDS.Terminsdaten, which differs from the
''' class name.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Type.GDS.Terminsdaten", [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeGDSTerminsdaten
    
    ''' <summary>
    ''' Raised only by the oeffentlich setter and never reset. This separates an explicit False from
    ''' a value that was never assigned.
    ''' </summary>
    Private _shouldSerializeoeffentlich As Boolean
    
    Private mterminskategorie As CodeGDSTerminskategorie
    
    Private mterminsID As String
    
    Private mspruchkoerper As String
    
    Private moeffentlich As Boolean
    
    Private mauswahl_terminsort As TypeGDSTerminsdatenAuswahl_terminsort
    
    Private mterminszeit As TypeGDSTerminsdatenTerminszeit
    
    Private mterminsart As CodeGDSTerminsart
    
    Private mteilnehmer() As TypeGDSTerminsdatenTeilnehmer
    
    Private mrefbezugstermin As String
    
    ''' <summary>
    ''' Shared by all instances. It is created when SerializerXml is first read and reused after
    ''' that.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer
    
    '''<remarks/>
    Public Property terminskategorie() As CodeGDSTerminskategorie
        Get
            Return Me.mterminskategorie
        End Get
        Set
            Me.mterminskategorie = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property terminsID() As String
        Get
            Return Me.mterminsID
        End Get
        Set
            Me.mterminsID = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property spruchkoerper() As String
        Get
            Return Me.mspruchkoerper
        End Get
        Set
            Me.mspruchkoerper = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property oeffentlich() As Boolean
        Get
            Return Me.moeffentlich
        End Get
        Set
            Me.moeffentlich = value
            ' XmlSerializer assigns through this setter when reading, so an oeffentlich element
            ' present in the input is also written again on re-serialization.
            _shouldSerializeoeffentlich = true
        End Set
    End Property
    
    '''<remarks/>
    Public Property auswahl_terminsort() As TypeGDSTerminsdatenAuswahl_terminsort
        Get
            Return Me.mauswahl_terminsort
        End Get
        Set
            Me.mauswahl_terminsort = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property terminszeit() As TypeGDSTerminsdatenTerminszeit
        Get
            Return Me.mterminszeit
        End Get
        Set
            Me.mterminszeit = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property terminsart() As CodeGDSTerminsart
        Get
            Return Me.mterminsart
        End Get
        Set
            Me.mterminsart = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("teilnehmer")>  _
    Public Property teilnehmer() As TypeGDSTerminsdatenTeilnehmer()
        Get
            Return Me.mteilnehmer
        End Get
        Set
            Me.mteilnehmer = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("ref.bezugstermin")>  _
    Public Property refbezugstermin() As String
        Get
            Return Me.mrefbezugstermin
        End Get
        Set
            Me.mrefbezugstermin = value
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            ' Built lazily on the first serialization or deserialization and cached for later
            ' calls.
            If (TypeGDSTerminsdaten._serializerXml Is Nothing) Then
                TypeGDSTerminsdaten._serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeGDSTerminsdaten))
            End If
            Return TypeGDSTerminsdaten._serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Returns True once oeffentlich has been assigned, so an unassigned value is not
    ''' written, while an assigned False is.
    ''' </summary>
    Public Overridable Function ShouldSerializeoeffentlich() As Boolean
        Return _shouldSerializeoeffentlich
    End Function
    
    Public Overridable Function ShouldSerializeterminskategorie() As Boolean
        ' Omits the terminskategorie element while the field is Nothing.
        Return Not (Object.Equals(Me.mterminskategorie,Nothing))
    End Function
    
    Public Overridable Function ShouldSerializeauswahl_terminsort() As Boolean
        ' Omits auswahl_terminsort while it is Nothing, so no empty wrapper element is written for
        ' an unset choice.
        Return Not (Object.Equals(Me.mauswahl_terminsort,Nothing))
    End Function
    
    Public Overridable Function ShouldSerializeterminszeit() As Boolean
        ' Omits terminszeit while it is Nothing.
        Return Not (Object.Equals(Me.mterminszeit,Nothing))
    End Function
    
    Public Overridable Function ShouldSerializeterminsart() As Boolean
        ' Omits terminsart while it is Nothing.
        Return Not (Object.Equals(Me.mterminsart,Nothing))
    End Function
    
    Public Overridable Function ShouldSerializeterminsID() As Boolean
        ' IsNullOrEmpty omits the element for an empty string as well. Example: terminsID = ""
        ' produces no terminsID element instead of an empty one.
        Return (Not (String.IsNullOrEmpty(Me.terminsID)))
    End Function
    
    Public Overridable Function ShouldSerializespruchkoerper() As Boolean
        ' An empty or Nothing spruchkoerper is left out of the output.
        Return (Not (String.IsNullOrEmpty(Me.spruchkoerper)))
    End Function
    
    Public Overridable Function ShouldSerializerefbezugstermin() As Boolean
        ' Omits ref.bezugstermin when the reference is Nothing or "".
        Return (Not (String.IsNullOrEmpty(Me.refbezugstermin)))
    End Function
    
    '''<summary>
    '''Serializes current TypeGDSTerminsdaten object into an XML document
    '''</summary>
    '''<returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        Dim streamReader As StreamReader = Nothing
        Dim memoryStream As MemoryStream = Nothing
        Try 
            memoryStream = New MemoryStream
            ' Two-space indentation, attributes on separate lines, and the XML declaration kept,
            ' because OmitXmlDeclaration stays False.
            Dim xmlWriterSettings As New XmlWriterSettings
            xmlWriterSettings.Indent = true
            xmlWriterSettings.IndentChars = "  "
            xmlWriterSettings.NewLineOnAttributes = true
            Dim xmlWriter As XmlWriter = XmlWriter.Create(memoryStream, xmlWriterSettings)
            SerializerXml.Serialize(xmlWriter, Me)
            ' The stream must be rewound after the write, or ReadToEnd would return an empty
            ' string.
            memoryStream.Seek(0, SeekOrigin.Begin)
            streamReader = New StreamReader(memoryStream)
            Return streamReader.ReadToEnd
        Finally
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose
            End If
            If (Not (memoryStream) Is Nothing) Then
                memoryStream.Dispose
            End If
        End Try
    End Function
    
    '''<summary>
    '''Deserializes workflow markup into an TypeGDSTerminsdaten object
    '''</summary>
    '''<param name="input">string workflow markup to deserialize</param>
    '''<param name="exception">out Exception value if deserialize failed</param>
    '''<returns>TypeGDSTerminsdaten object</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSTerminsdaten, ByRef exception As System.Exception) As Boolean
        ' Clearing both outputs first means a failure returns obj as Nothing with the cause in
        ' exception.
        exception = Nothing
        obj = Nothing
        Try 
            obj = TypeGDSTerminsdaten.Deserialize(input)
            Return true
        Catch e As System.Exception
            exception = e
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' The exception is swallowed, and only True or False reaches the caller.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSTerminsdaten) As Boolean
        Dim exception As System.Exception = Nothing
        Return TypeGDSTerminsdaten.Deserialize(input, obj, exception)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As TypeGDSTerminsdaten
        Dim stringReader As StringReader = Nothing
        Try 
            stringReader = New StringReader(input)
            ' Nothing as input throws ArgumentNullException. Invalid or mismatched XML throws
            ' InvalidOperationException from XmlSerializer.
            Return CType(TypeGDSTerminsdaten.SerializerXml.Deserialize(XmlReader.Create(stringReader)),TypeGDSTerminsdaten)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As TypeGDSTerminsdaten
        ' Reads from the stream's current position and leaves the stream open for the caller to
        ' dispose.
        Return CType(TypeGDSTerminsdaten.SerializerXml.Deserialize(s),TypeGDSTerminsdaten)
    End Function
    
    '''<summary>
    '''Serializes current TypeGDSTerminsdaten object into file
    '''</summary>
    '''<param name="fileName">full path of outupt xml file</param>
    '''<param name="exception">out Exception value if failed</param>
    '''<returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        ' Holds the caught exception when saving fails, and Nothing otherwise.
        exception = Nothing
        Try 
            SaveToFile(fileName)
            Return true
        Catch e As System.Exception
            exception = e
            Return false
        End Try
    End Function
    
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try 
            ' The XML is produced before the file is opened, so a serialization error leaves any
            ' existing file as it was.
            Dim xmlString As String = Serialize
            Dim xmlFile As System.IO.FileInfo = New FileInfo(fileName)
            ' CreateText creates or truncates the file and writes UTF-8. WriteLine adds a line
            ' break after the document.
            streamWriter = xmlFile.CreateText
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    '''<summary>
    '''Deserializes xml markup from file into an TypeGDSTerminsdaten object
    '''</summary>
    '''<param name="fileName">string xml file to load and deserialize</param>
    '''<param name="exception">out Exception value if deserialize failed</param>
    '''<returns>TypeGDSTerminsdaten object</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSTerminsdaten, ByRef exception As System.Exception) As Boolean
        ' Resetting both outputs first means a failed load returns Nothing in obj plus the
        ' exception.
        exception = Nothing
        obj = Nothing
        Try 
            obj = TypeGDSTerminsdaten.LoadFromFile(fileName)
            Return true
        Catch e As System.Exception
            exception = e
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Success flag only. The exception is dropped.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSTerminsdaten) As Boolean
        Dim exception As System.Exception = Nothing
        Return TypeGDSTerminsdaten.LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeGDSTerminsdaten
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            ' Fails when the file is missing or cannot be read. The file is opened read-only.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            ' The whole file is loaded into memory and then parsed by the string overload.
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            Return TypeGDSTerminsdaten.Deserialize(xmlString)
        Finally
            ' These disposals only matter when an exception occurs before the Close calls.
            If (Not (file) Is Nothing) Then
                file.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
End Class
