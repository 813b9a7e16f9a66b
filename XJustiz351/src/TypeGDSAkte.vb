' Holds one Akte as six optional child objects and converts it to and from XML text and files. It
' uses one shared XmlSerializer for all of this. Writing runs SaveToFile, then Serialize, then
' SerializerXml. Reading runs LoadFromFile, then Deserialize(String), then SerializerXml, so every
' path uses the same lazily built serializer and the same XML mapping. While writing, the
' serializer asks the ShouldSerialize methods which children to include, and a child holding
' Nothing is left out. Each operation has a throwing form, plus wrapper forms that return True or
' False and hand back the exception instead.
Option Strict On
Option Explicit On
Option Infer Off

Imports System
Imports System.IO
Imports System.Xml.Serialization
''' <summary>
'''Type.GDS.Akte
'''</summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xjustiz.de", TypeName:="Type.GDS.Akte")>  _
Public Class TypeGDSAkte
    
    ''' <summary>
    ''' Backing fields for the child elements; each starts as Nothing and is checked by its
    ''' ShouldSerialize method when the object is written.
    ''' </summary>
    Private midentifikation As TypeGDSXdomeaIdentifikationObjektType
    
    Private mvertraulichkeitsstufe As CodeGDSVertraulichkeitsstufeTyp3
    
    Private mlaufzeit As TypeGDSXdomeaZeitraumType
    
    Private manwendungsspezifischeErweiterung As TypeGDSXdomeaAnwendungsspezifischeErweiterungType
    
    Private mxjustizfachspezifischeDaten As TypeGDSAkteXjustizfachspezifischeDaten
    
    Private mjustizinterneDaten As TypeGDSAkteJustizinterneDaten
    
    ''' <summary>
    ''' Cached serializer shared by all instances and all overloads; it is built once through
    ''' SerializerXml because constructing an XmlSerializer generates mapping code and is costly.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    ''' <summary>
    '''Identifikation der Akte.
    '''</summary>
    Public Property identifikation() As TypeGDSXdomeaIdentifikationObjektType
        Get
            Return Me.midentifikation
        End Get
        Set
            Me.midentifikation = value
        End Set
    End Property
    
    ''' <summary>
    '''Vertraulichkeitsstufe der Akte.
    '''</summary>
    Public Property vertraulichkeitsstufe() As CodeGDSVertraulichkeitsstufeTyp3
        Get
            Return Me.mvertraulichkeitsstufe
        End Get
        Set
            Me.mvertraulichkeitsstufe = value
        End Set
    End Property
    
    ''' <summary>
    '''Laufzeit der Akte.
    '''</summary>
    Public Property laufzeit() As TypeGDSXdomeaZeitraumType
        Get
            Return Me.mlaufzeit
        End Get
        Set
            Me.mlaufzeit = value
        End Set
    End Property
    
    ''' <summary>
    '''Anwendungsspezifische Erweiterung von xdomea
    '''</summary>
    Public Property anwendungsspezifischeErweiterung() As TypeGDSXdomeaAnwendungsspezifischeErweiterungType
        Get
            Return Me.manwendungsspezifischeErweiterung
        End Get
        Set
            Me.manwendungsspezifischeErweiterung = value
        End Set
    End Property
    
    ''' <summary>
    ''' The XML element name contains a dot, which a VB identifier cannot, so this attribute maps
    ''' the property to xjustiz.fachspezifischeDaten; renaming the property leaves the XML
    ''' unchanged.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("xjustiz.fachspezifischeDaten")>  _
    Public Property xjustizfachspezifischeDaten() As TypeGDSAkteXjustizfachspezifischeDaten
        Get
            Return Me.mxjustizfachspezifischeDaten
        End Get
        Set
            Me.mxjustizfachspezifischeDaten = value
        End Set
    End Property
    
    ''' <summary>
    ''' Without an XmlElement attribute the element name is taken from the property name, so
    ''' renaming this property changes the XML.
    ''' </summary>
    Public Property justizinterneDaten() As TypeGDSAkteJustizinterneDaten
        Get
            Return Me.mjustizinterneDaten
        End Get
        Set
            Me.mjustizinterneDaten = value
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            ' Built on first access and reused afterwards; every Serialize, Deserialize and
            ' LoadFromFile call goes through here.
            If (TypeGDSAkte._serializerXml Is Nothing) Then
                TypeGDSAkte._serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(TypeGDSAkte))
            End If
            Return TypeGDSAkte._serializerXml
        End Get
    End Property
    
    Public Overridable Function ShouldSerializeidentifikation() As Boolean
        ' XmlSerializer finds ShouldSerialize methods by their name and omits the element when one
        ' returns False, so an identifikation left as Nothing produces no element at all; the five
        ' methods below apply the same test to their own fields.
        Return Not (Object.Equals(Me.midentifikation, Nothing))
    End Function
    
    Public Overridable Function ShouldSerializevertraulichkeitsstufe() As Boolean
        Return Not (Object.Equals(Me.mvertraulichkeitsstufe, Nothing))
    End Function
    
    Public Overridable Function ShouldSerializelaufzeit() As Boolean
        Return Not (Object.Equals(Me.mlaufzeit, Nothing))
    End Function
    
    Public Overridable Function ShouldSerializeanwendungsspezifischeErweiterung() As Boolean
        Return Not (Object.Equals(Me.manwendungsspezifischeErweiterung, Nothing))
    End Function
    
    Public Overridable Function ShouldSerializexjustizfachspezifischeDaten() As Boolean
        Return Not (Object.Equals(Me.mxjustizfachspezifischeDaten, Nothing))
    End Function
    
    Public Overridable Function ShouldSerializejustizinterneDaten() As Boolean
        Return Not (Object.Equals(Me.mjustizinterneDaten, Nothing))
    End Function
    
    ''' <summary>
    '''Serializes current TypeGDSAkte object into an XML document
    '''</summary>
    '''<returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        Dim sReader As System.IO.StreamReader = Nothing
        Dim sMemoryStream As System.IO.MemoryStream = Nothing
        Try 
            sMemoryStream = New System.IO.MemoryStream
            Dim sXmlWriterSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings
            ' Output is indented by two spaces per level, and NewLineOnAttributes puts each
            ' attribute of an element on its own line, so the string is longer than compact XML.
            sXmlWriterSettings.Indent = true
            sXmlWriterSettings.IndentChars = "  "
            sXmlWriterSettings.NewLineOnAttributes = true
            Dim sXmlWriter As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(sMemoryStream, sXmlWriterSettings)
            SerializerXml.Serialize(sXmlWriter, Me)
            ' Writing leaves the position at the end of the buffer; rewinding to 0 is what lets
            ' ReadToEnd return the XML instead of an empty string.
            sMemoryStream.Seek(0, System.IO.SeekOrigin.Begin)
            sReader = New System.IO.StreamReader(sMemoryStream)
            Return sReader.ReadToEnd
        Finally 
            ' Disposing the StreamReader also disposes the MemoryStream; the second Dispose then
            ' has no further effect and covers the case where the reader was never created.
            If (Not (sReader) Is Nothing) Then 
                sReader.Dispose
            End If
            If (Not (sMemoryStream) Is Nothing) Then 
                sMemoryStream.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    '''Deserializes workflow markup into an TypeGDSAkte object
    '''</summary>
    '''<param name="input">string workflow markup to deserialize</param>
    '''<param name="obj">Output TypeGDSAkte object</param>
    '''<param name="exception">output Exception value if deserialize failed</param>
    '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSAkte, ByRef exception As System.Exception) As Boolean
        ' Both outputs are reset first, so after a failure obj is Nothing and after success
        ' exception is Nothing, whatever the caller passed in.
        exception = Nothing
        obj = Nothing
        Try 
            obj = Deserialize(input)
            Return true
        Catch ex As System.Exception
            ' Any exception, such as malformed XML or a root element that does not match this
            ' type, is turned into a False result here.
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSAkte) As Boolean
        ' The exception is discarded, so callers of this overload learn only success or failure.
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As TypeGDSAkte
        Dim sr As System.IO.StringReader = Nothing
        Try 
            ' A Nothing input makes the StringReader constructor throw ArgumentNullException,
            ' which the wrapper overloads turn into False.
            sr = New System.IO.StringReader(input)
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)),TypeGDSAkte)
        Finally 
            If (Not (sr) Is Nothing) Then 
                sr.Dispose
            End If
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As TypeGDSAkte
        ' s is read from its current position and is not closed here; the caller owns the stream
        ' and must dispose it.
        Return CType(SerializerXml.Deserialize(s),TypeGDSAkte)
    End Function
    
    ''' <summary>
    '''Serializes current TypeGDSAkte object into file
    '''</summary>
    '''<param name="fileName">full path of outupt xml file</param>
    '''<param name="exception">Output Exception value if failed</param>
    '''<returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try 
            SaveToFile(fileName)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    '''Serializes current TypeGDSAkte object into file
    '''</summary>
    '''<param name="fileName">full path of outupt xml file</param>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As System.IO.StreamWriter = Nothing
        Try 
            ' Serializing before the file is opened means a serialization error leaves an existing
            ' file untouched.
            Dim sXml As String = Serialize
            Dim sfile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            ' CreateText creates the file or overwrites an existing one and writes UTF-8;
            ' WriteLine then appends a line break after the XML.
            sw = sfile.CreateText
            sw.WriteLine(sXml)
            sw.Close
        Finally 
            ' Covers the path where WriteLine throws; after a successful Close this Dispose has no
            ' further effect.
            If (Not (sw) Is Nothing) Then 
                sw.Dispose
            End If
        End Try
    End Sub
    
    ''' <summary>
    '''Deserializes xml markup from file into an TypeGDSAkte object
    '''</summary>
    '''<param name="fileName">string xml file to load and deserialize</param>
    '''<param name="obj">Output TypeGDSAkte object</param>
    '''<param name="exception">output Exception value if deserialize failed</param>
    '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSAkte, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = LoadFromFile(fileName)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSAkte) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeGDSAkte
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try 
            ' FileMode.Open throws when the file does not exist, so a missing file surfaces as
            ' FileNotFoundException, or as False through the wrapper overloads.
            file = New System.IO.FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New System.IO.StreamReader(file)
            ' StreamReader detects the encoding from a byte order mark and otherwise reads the
            ' file as UTF-8.
            Dim xmlString As String = sr.ReadToEnd
            ' Both are closed before parsing so the file handle is released while Deserialize
            ' runs; the Finally block repeats the disposal for the error paths.
            sr.Close
            file.Close
            Return Deserialize(xmlString)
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
