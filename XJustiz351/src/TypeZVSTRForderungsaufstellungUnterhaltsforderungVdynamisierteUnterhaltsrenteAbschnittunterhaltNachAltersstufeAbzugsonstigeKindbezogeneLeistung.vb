' Maps an anonymous XML element with two euro amounts and an optional period to a class that
' XmlSerializer reads and writes. A Decimal cannot be Nothing, so each amount has a Boolean flag
' that its setter raises, and the matching ShouldSerialize method returns that flag; an amount is
' therefore written only after it was assigned. The period is written whenever it is not Nothing.
' The same helper pattern as in the kindergeld types wraps a lazily built serializer for the whole
' class in string, stream and file Serialize, Deserialize, SaveToFile and LoadFromFile overloads,
' with Boolean variants that catch and return the exception.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Xml.Serialization


'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Partial Public Class TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufeAbzugsonstigeKindbezogeneLeistung
    
    ''' <summary>
    ''' Raised by the derzeitigerZahlbetraginEuro setter and never cleared, so once assigned the
    ''' amount stays in the output, even after a later reassignment to 0.
    ''' </summary>
    Private _shouldSerializederzeitigerZahlbetraginEuro As Boolean
    
    Private _shouldSerializebetragsonstigeLeistunginEuro As Boolean
    
    ''' <summary>
    ''' Defaults to 0, which alone cannot be told apart from a real zero amount; the matching flag
    ''' makes that distinction.
    ''' </summary>
    Private mbetragsonstigeLeistunginEuro As Decimal
    
    Private mderzeitigerZahlbetraginEuro As Decimal
    
    ''' <summary>
    ''' Optional period; Nothing omits the zeitraum element.
    ''' </summary>
    Private mzeitraum As TypeGDSXdomeaZeitraumType
    
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("betrag.sonstigeLeistung.inEuro")>  _
    Public Property betragsonstigeLeistunginEuro() As Decimal
        Get
            Return Me.mbetragsonstigeLeistunginEuro
        End Get
        Set
            ' Assigning 0D still raises the flag, so a deliberately zero amount is written as an
            ' element with value 0.
            Me.mbetragsonstigeLeistunginEuro = value
            Me._shouldSerializebetragsonstigeLeistunginEuro = true
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("derzeitigerZahlbetrag.inEuro")>  _
    Public Property derzeitigerZahlbetraginEuro() As Decimal
        Get
            Return Me.mderzeitigerZahlbetraginEuro
        End Get
        Set
            ' When reading, XmlSerializer assigns through this setter, so an amount present in the
            ' input XML is written again when the object is serialized.
            Me.mderzeitigerZahlbetraginEuro = value
            Me._shouldSerializederzeitigerZahlbetraginEuro = true
        End Set
    End Property
    
    '''<remarks/>
    Public Property zeitraum() As TypeGDSXdomeaZeitraumType
        Get
            Return Me.mzeitraum
        End Get
        Set
            Me.mzeitraum = value
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As  _
        System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                ' Cached per class on first use and reused by every Serialize and Deserialize call
                ' below.
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufeAbzugsonstigeKindbezogeneLeistung))
            End If
            Return _serializerXml
        End Get
    End Property
    
    '''<remarks/>
    Public Overridable Function ShouldSerializebetragsonstigeLeistunginEuro() As Boolean
        ' True only once a value has been assigned through the setter. A fresh instance
        ' therefore leaves both amounts out.
        Return Me._shouldSerializebetragsonstigeLeistunginEuro
    End Function
    
    '''<remarks/>
    Public Overridable Function ShouldSerializederzeitigerZahlbetraginEuro() As Boolean
        ' Checks only the flag, never the value: an untouched 0 counts as absent, while 0 after an
        ' explicit assignment counts as present.
        Return Me._shouldSerializederzeitigerZahlbetraginEuro
    End Function
    
    '''<remarks/>
    Public Overridable Function ShouldSerializezeitraum() As Boolean
        ' A Nothing period writes no zeitraum element at all, so an empty element is never
        ' produced for it.
        Return Not (Object.Equals(Me.mzeitraum, Nothing))
    End Function
    
    '''<summary>
    '''Serialisiert eine Instanz des Typs
    '''TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufeAbzugsonstigeKindbezogeneLeistung
    '''in XML.
    '''</summary>
    '''<remarks/>
    Public Overridable Function Serialize() As String
        Dim s As System.IO.StreamReader = Nothing
        Dim stream As System.IO.MemoryStream = Nothing
        Try 
            stream = New System.IO.MemoryStream
            Dim settings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings
            settings.Indent = true
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = true
            Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(stream, settings)
            SerializerXml.Serialize(writer,Me)
            ' The writer leaves the position at the end of the written XML; without this rewind,
            ' ReadToEnd would return an empty string.
            stream.Seek(0, System.IO.SeekOrigin.Begin)
            s = New System.IO.StreamReader(stream)
            Return s.ReadToEnd
        Finally
            ' Disposing the reader also closes the memory stream, so the second Dispose is a
            ' harmless repeat; the checks cover an exception thrown before either object existed.
            If (Not (s) Is Nothing) Then
                s.Dispose
            End If
            If (Not (stream) Is Nothing) Then
                stream.Dispose
            End If
        End Try
    End Function
    
    '''<summary>
    '''Deserialisiert eine Instanz des Typs
    '''TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufeAbzugsonstigeKindbezogeneLeistung.
    '''</summary>
    '''<remarks/>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As  _
                TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufeAbzugsonstigeKindbezogeneLeistung,  _
                ByRef exception As System.Exception) As Boolean
        ' Clearing both ByRef parameters first ensures that a False result always comes with obj
        ' Nothing and the cause in exception.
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
    
    '''<summary>
    '''Deserialisiert eine Instanz des Typs
    '''TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufeAbzugsonstigeKindbezogeneLeistung.
    '''</summary>
    '''<remarks/>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As  _
                TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufeAbzugsonstigeKindbezogeneLeistung) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    '''<summary>
    '''Deserialisiert eine Instanz des Typs
    '''TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufeAbzugsonstigeKindbezogeneLeistung.
    '''</summary>
    '''<remarks/>
    Public Shared Function Deserialize(ByVal input As String) As  _
                TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufeAbzugsonstigeKindbezogeneLeistung
        Dim s As System.IO.StringReader = Nothing
        Try 
            s = New System.IO.StringReader(input)
            ' Malformed or unexpected XML makes XmlSerializer throw InvalidOperationException,
            ' which propagates; a Nothing input fails in the StringReader constructor.
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(s)),TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufeAbzugsonstigeKindbezogeneLeistung)
        Finally
            If (Not (s) Is Nothing) Then
                s.Dispose
            End If
        End Try
    End Function
    
    '''<summary>
    '''Deserialisiert eine Instanz des Typs
    '''TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufeAbzugsonstigeKindbezogeneLeistung.
    '''</summary>
    '''<remarks/>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As  _
                TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufeAbzugsonstigeKindbezogeneLeistung
        ' Reads from the current position and leaves the stream open, so the caller positions and
        ' disposes it.
        Return CType(SerializerXml.Deserialize(s),TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufeAbzugsonstigeKindbezogeneLeistung)
    End Function
    
    '''<summary>
    '''Serialisiert diese Instanz in eine Datei.
    '''</summary>
    '''<remarks/>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef  _
                exception As System.Exception) As Boolean
        exception = Nothing
        Try 
            SaveToFile(fileName)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    '''<summary>
    '''Serialisiert diese Instanz in eine Datei.
    '''</summary>
    '''<remarks/>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try 
            ' The XML is built completely before the file is touched, so a serialization error
            ' leaves an existing file as it was.
            Dim xmlString As String = Serialize
            Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            ' CreateText creates the file or overwrites an existing one as UTF-8 text.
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
    '''Lädt eine Instanz des Typs
    '''TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufeAbzugsonstigeKindbezogeneLeistung
    '''aus XML.
    '''</summary>
    '''<remarks/>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj  _
                    As  _
                TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufeAbzugsonstigeKindbezogeneLeistung,  _
                ByRef exception As System.Exception) As Boolean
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
    
    '''<summary>
    '''Lädt eine Instanz des Typs
    '''TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufeAbzugsonstigeKindbezogeneLeistung
    '''aus XML.
    '''</summary>
    '''<remarks/>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj  _
                    As  _
                TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufeAbzugsonstigeKindbezogeneLeistung) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    '''<summary>
    '''Lädt eine Instanz des Typs
    '''TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufeAbzugsonstigeKindbezogeneLeistung
    '''aus XML.
    '''</summary>
    '''<remarks/>
    Public Shared Function LoadFromFile(ByVal fileName As String) As  _
                TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufeAbzugsonstigeKindbezogeneLeistung
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try 
            ' FileMode.Open throws FileNotFoundException for a missing file; the whole content is
            ' then read into a string and the file is closed before Deserialize(String) parses it.
            file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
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
