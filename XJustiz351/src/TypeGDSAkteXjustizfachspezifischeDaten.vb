Option Strict On
Option Explicit On
Option Infer Off

Imports System
Imports System.IO
Imports System.Xml.Serialization
''' <summary>
'''Type.GDS.Akte.XJustiz.FachspezifischeDaten.
'''</summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeGDSAkteXjustizfachspezifischeDaten
    
    ''' <summary>
    ''' Date and Boolean cannot be Nothing, so these flags are the only way to tell an unset value
    ''' from its default. Each flag becomes true when its setter runs, and the matching
    ''' ShouldSerialize method returns it.
    ''' </summary>
    Private _shouldSerializeruecksendungEEBerforderlich As Boolean
    
    Private _shouldSerializeerstellungszeitpunktAkteVersand As Boolean
    
    Private maktentyp As CodeGDSAktentyp
    
    Private manzeigename As String
    
    ''' <summary>
    ''' Each item becomes its own aktenzeichen element with no wrapper element. A Nothing array
    ''' writes no elements. The same applies to person and aktenreferenzen.
    ''' </summary>
    Private maktenzeichen() As TypeGDSAktenzeichen
    
    Private mweiteresOrdnungskriteriumBehoerde As String
    
    Private mperson() As TypeGDSRefBeteiligtennummer
    
    ''' <summary>
    ''' Stays at the Date default until set. The element is written only once the setter has run, so
    ''' that default never reaches the XML by accident.
    ''' </summary>
    Private merstellungszeitpunktAkteVersand As Date
    
    Private maktenreferenzen() As TypeGDSAkteXjustizfachspezifischeDatenAktenreferenzen
    
    Private mabgebendeStelle As CodeGDSGerichteTyp3
    
    Private minhalt As TypeGDSAkteXjustizfachspezifischeDatenInhalt
    
    ''' <summary>
    ''' Written as ruecksendungEEB.erforderlich through the attribute on the property. It starts as
    ''' true, so an object that was never set reports true without writing the element.
    ''' </summary>
    Private mruecksendungEEBerforderlich As Boolean = true
    
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    ''' <summary>
    '''Aktentyp
    '''</summary>
    Public Property aktentyp() As CodeGDSAktentyp
        Get
            Return Me.maktentyp
        End Get
        Set
            Me.maktentyp = value
        End Set
    End Property
    
    ''' <summary>
    '''Anzeigename
    '''</summary>
    Public Property anzeigename() As String
        Get
            Return Me.manzeigename
        End Get
        Set
            Me.manzeigename = value
        End Set
    End Property
    
    ''' <summary>
    '''Aktenzeichen
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute("aktenzeichen")>  _
    Public Property aktenzeichen() As TypeGDSAktenzeichen()
        Get
            Return Me.maktenzeichen
        End Get
        Set
            Me.maktenzeichen = value
        End Set
    End Property
    
    ''' <summary>
    '''Weiteres Ordnungskriterium der Behörde, z.B. Geschäftsverteilung, Aktenzuständigkeit
    '''</summary>
    Public Property weiteresOrdnungskriteriumBehoerde() As String
        Get
            Return Me.mweiteresOrdnungskriteriumBehoerde
        End Get
        Set
            Me.mweiteresOrdnungskriteriumBehoerde = value
        End Set
    End Property
    
    ''' <summary>
    '''Beteiligter 1..n Person kann auf eine im Nachrichtenkopf bekanntgegebene Beteiligtennummer referenzieren und Prozessbevollmächtigte und Beteiligte nennen.
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute("person")>  _
    Public Property person() As TypeGDSRefBeteiligtennummer()
        Get
            Return Me.mperson
        End Get
        Set
            Me.mperson = value
        End Set
    End Property
    
    ''' <summary>
    '''Zeit der Akteneingabe des Absenders.
    '''</summary>
    Public Property erstellungszeitpunktAkteVersand() As Date
        Get
            Return Me.merstellungszeitpunktAkteVersand
        End Get
        Set
            Me.merstellungszeitpunktAkteVersand = value
            ' Set on every assignment, including Date.MinValue, so any explicitly set time is
            ' written. Reading the element during deserialization also sets the flag.
            Me._shouldSerializeerstellungszeitpunktAkteVersand = true
        End Set
    End Property
    
    ''' <summary>
    '''Referenzierungsart und Aktenzeichen einer anderen Akte, auf die referenziert wurde.
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute("aktenreferenzen")>  _
    Public Property aktenreferenzen() As TypeGDSAkteXjustizfachspezifischeDatenAktenreferenzen()
        Get
            Return Me.maktenreferenzen
        End Get
        Set
            Me.maktenreferenzen = value
        End Set
    End Property
    
    ''' <summary>
    '''Stelle oder Gericht, von dem die Akte stammt.
    '''</summary>
    Public Property abgebendeStelle() As CodeGDSGerichteTyp3
        Get
            Return Me.mabgebendeStelle
        End Get
        Set
            Me.mabgebendeStelle = value
        End Set
    End Property
    
    ''' <summary>
    '''Informationen über die Art und Weise des Inhalts
    '''</summary>
    Public Property inhalt() As TypeGDSAkteXjustizfachspezifischeDatenInhalt
        Get
            Return Me.minhalt
        End Get
        Set
            Me.minhalt = value
        End Set
    End Property
    
    ''' <summary>
    '''Angabe, ob nach der Übergabe eine Abgabenachricht im Bereich der Elektronischen Eingangsbestätigung erforderlich ist. Die Angabe beruht immer auf der Angabe des EEB im Nachrichtenkopf. Default "true". 
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute("ruecksendungEEB.erforderlich")>  _
    Public Property ruecksendungEEBerforderlich() As Boolean
        Get
            Return Me.mruecksendungEEBerforderlich
        End Get
        Set
            Me.mruecksendungEEBerforderlich = value
            Me._shouldSerializeruecksendungEEBerforderlich = true
        End Set
    End Property
    
    ''' <summary>
    ''' Created lazily and cached per type for every later call. Concurrent first calls may each
    ''' build a serializer, and the last one stored is kept.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (TypeGDSAkteXjustizfachspezifischeDaten._serializerXml Is Nothing) Then
                TypeGDSAkteXjustizfachspezifischeDaten._serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(TypeGDSAkteXjustizfachspezifischeDaten))
            End If
            Return TypeGDSAkteXjustizfachspezifischeDaten._serializerXml
        End Get
    End Property
    
    Public Overridable Function ShouldSerializeerstellungszeitpunktAkteVersand() As Boolean
        Return Me._shouldSerializeerstellungszeitpunktAkteVersand
    End Function
    
    Public Overridable Function ShouldSerializeruecksendungEEBerforderlich() As Boolean
        Return Me._shouldSerializeruecksendungEEBerforderlich
    End Function
    
    ''' <summary>
    ''' The element is written only when the field is not Nothing.
    ''' </summary>
    Public Overridable Function ShouldSerializeaktentyp() As Boolean
        Return Not (Object.Equals(Me.maktentyp, Nothing))
    End Function
    
    Public Overridable Function ShouldSerializeabgebendeStelle() As Boolean
        Return Not (Object.Equals(Me.mabgebendeStelle, Nothing))
    End Function
    
    Public Overridable Function ShouldSerializeinhalt() As Boolean
        Return Not (Object.Equals(Me.minhalt, Nothing))
    End Function
    
    ''' <summary>
    ''' Empty is treated like Nothing. An anzeigename set to an empty string writes no element and
    ''' reads back as Nothing.
    ''' </summary>
    Public Overridable Function ShouldSerializeanzeigename() As Boolean
        Return Not (String.IsNullOrEmpty(Me.anzeigename))
    End Function
    
    Public Overridable Function ShouldSerializeweiteresOrdnungskriteriumBehoerde() As Boolean
        ' Same rule as anzeigename: an empty value is omitted and comes back as Nothing.
        Return Not (String.IsNullOrEmpty(Me.weiteresOrdnungskriteriumBehoerde))
    End Function
    
    ''' <summary>
    '''Serializes current TypeGDSAkteXjustizfachspezifischeDaten object into an XML document
    '''</summary>
    '''<returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        Dim sReader As System.IO.StreamReader = Nothing
        Dim sMemoryStream As System.IO.MemoryStream = Nothing
        Try 
            sMemoryStream = New System.IO.MemoryStream
            Dim sXmlWriterSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings
            ' Indented with two spaces and one attribute per line; the data itself is unchanged.
            sXmlWriterSettings.Indent = true
            sXmlWriterSettings.IndentChars = "  "
            sXmlWriterSettings.NewLineOnAttributes = true
            Dim sXmlWriter As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(sMemoryStream, sXmlWriterSettings)
            SerializerXml.Serialize(sXmlWriter, Me)
            ' Rewinds so ReadToEnd returns the whole document rather than an empty string from the
            ' end position.
            sMemoryStream.Seek(0, System.IO.SeekOrigin.Begin)
            sReader = New System.IO.StreamReader(sMemoryStream)
            Return sReader.ReadToEnd
        Finally 
            If (Not (sReader) Is Nothing) Then 
                sReader.Dispose
            End If
            If (Not (sMemoryStream) Is Nothing) Then 
                sMemoryStream.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    '''Deserializes workflow markup into an TypeGDSAkteXjustizfachspezifischeDaten object
    '''</summary>
    '''<param name="input">string workflow markup to deserialize</param>
    '''<param name="obj">Output TypeGDSAkteXjustizfachspezifischeDaten object</param>
    '''<param name="exception">output Exception value if deserialize failed</param>
    '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSAkteXjustizfachspezifischeDaten, ByRef exception As System.Exception) As Boolean
        ' Both outputs are reset first, so on failure obj is Nothing and exception carries the
        ' error; this method never throws.
        exception = Nothing
        obj = Nothing
        Try 
            obj = Deserialize(input)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Discards the exception; check the return value.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSAkteXjustizfachspezifischeDaten) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As TypeGDSAkteXjustizfachspezifischeDaten
        Dim sr As System.IO.StringReader = Nothing
        Try 
            ' Nothing input throws in the StringReader constructor. XML that does not match this
            ' type throws in the serializer.
            sr = New System.IO.StringReader(input)
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)),TypeGDSAkteXjustizfachspezifischeDaten)
        Finally 
            If (Not (sr) Is Nothing) Then 
                sr.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Leaves the stream open and reads from its current position; the caller disposes it.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As TypeGDSAkteXjustizfachspezifischeDaten
        Return CType(SerializerXml.Deserialize(s),TypeGDSAkteXjustizfachspezifischeDaten)
    End Function
    
    ''' <summary>
    '''Serializes current TypeGDSAkteXjustizfachspezifischeDaten object into file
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
    '''Serializes current TypeGDSAkteXjustizfachspezifischeDaten object into file
    '''</summary>
    '''<param name="fileName">full path of outupt xml file</param>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As System.IO.StreamWriter = Nothing
        Try 
            ' Serialization happens before the file is touched, so a failure leaves any existing
            ' file unchanged. CreateText then overwrites the file with UTF-8 text, matching the
            ' declared encoding.
            Dim sXml As String = Serialize
            Dim sfile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            sw = sfile.CreateText
            sw.WriteLine(sXml)
            sw.Close
        Finally 
            If (Not (sw) Is Nothing) Then 
                sw.Dispose
            End If
        End Try
    End Sub
    
    ''' <summary>
    '''Deserializes xml markup from file into an TypeGDSAkteXjustizfachspezifischeDaten object
    '''</summary>
    '''<param name="fileName">string xml file to load and deserialize</param>
    '''<param name="obj">Output TypeGDSAkteXjustizfachspezifischeDaten object</param>
    '''<param name="exception">output Exception value if deserialize failed</param>
    '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSAkteXjustizfachspezifischeDaten, ByRef exception As System.Exception) As Boolean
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
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSAkteXjustizfachspezifischeDaten) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeGDSAkteXjustizfachspezifischeDaten
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try 
            ' Throws when the file is missing; the file is never created here.
            file = New System.IO.FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New System.IO.StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            ' Closing before parsing releases the file handle early. The Dispose calls in Finally
            ' repeat a disposal harmlessly.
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
