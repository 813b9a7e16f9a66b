' Maps two string values, zaehler and nenner, to and from XML elements, and provides helpers that
' turn an instance into indented XML text, rebuild it from a string, a stream or a file, and write
' it to a file. Every path runs through one XmlSerializer held in a shared field and built on
' first use. The Try-style overloads call the throwing ones and turn any exception into a False
' result plus an out parameter, so callers can choose between exceptions and status codes. An
' element whose value is Nothing or empty is left out of the output.
Option Strict Off
Imports System
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization


''' <summary>
''' The class sets no defaults, so both properties start as Nothing and serializing a fresh instance
''' writes no child elements.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenMonatlichUnpfaendbarerBetragVerbleibenderBetragunterhaltsberechtigePersonWieGlaeubiger
    
    ''' <summary>
    ''' Backing field for zaehler. It holds the text exactly as assigned, and nothing in this class
    ''' checks that the text is a positive integer.
    ''' </summary>
    Private mzaehler As String
    
    ''' <summary>
    ''' Backing field for nenner. It is stored independently of zaehler, and no relation between the
    ''' two values is enforced here.
    ''' </summary>
    Private mnenner As String
    
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public Property zaehler() As String
        Get
            Return Me.mzaehler
        End Get
        Set
            Me.mzaehler = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public Property nenner() As String
        Get
            Return Me.mnenner
        End Get
        Set
            Me.mnenner = value
        End Set
    End Property
    
    ''' <summary>
    ''' Shared by all instances and by every Serialize and Deserialize call of this type, so the
    ''' serializer is built once per process rather than once per call.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                ' XmlSerializerFactory builds a serializer for exactly this type, using the
                ' element names and namespace given in the attributes above.
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenMonatlichUnpfaendbarerBetragVerbleibenderBetragunterhaltsberechtigePersonWieGlaeubiger))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' XmlSerializer looks for a public method named ShouldSerialize plus the property name to
    ''' decide whether to write that element. With zaehler = "7" the element is written; with
    ''' Nothing or "" it is left out.
    ''' </summary>
    Public Overridable Function ShouldSerializezaehler() As Boolean
        Return Not String.IsNullOrEmpty(zaehler)
    End Function
    
    ''' <summary>
    ''' Applies the same rule to nenner independently, so the output can contain one of the two
    ''' elements without the other.
    ''' </summary>
    Public Overridable Function ShouldSerializenenner() As Boolean
        Return Not String.IsNullOrEmpty(nenner)
    End Function
    
    ''' <summary>
    ''' Builds the XML in memory and returns it as a string. The settings indent with two spaces and
    ''' place each attribute on its own line.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim xmlStream As StreamReader = Nothing
        Dim memoryStream As MemoryStream = Nothing
        Try
            memoryStream = New MemoryStream()
            Dim settings As XmlWriterSettings = New XmlWriterSettings
            settings.Indent = true
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = true
            Dim xmlWriter As XmlWriter = XmlWriter.Create(memoryStream, settings)
            ' After the serializer has written, the stream position sits at the end of the data.
            SerializerXml.Serialize(xmlWriter, Me)
            ' Rewinds so the reader starts at the first byte. Without this step ReadToEnd would
            ' return an empty string.
            memoryStream.Seek(0, SeekOrigin.Begin)
            xmlStream = New StreamReader(memoryStream)
            Return xmlStream.ReadToEnd()
        Finally
            ' The reader is disposed before the memory stream. Both checks allow for a failure
            ' that happens before either object was created.
            If (Not (xmlStream) Is Nothing) Then
                xmlStream.Dispose()
            End If
            If (Not (memoryStream) Is Nothing) Then
                memoryStream.Dispose()
            End If
        End Try
    End Function
    
    '''<summary>
    '''Deserializes workflow markup into an object of this type
    '''</summary>
    '''<param name="input">string workflow markup to deserialize</param>
    '''<param name="obj">Output object of this type</param>
    '''<param name="exception">output Exception value if deserialize failed</param>
    '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenMonatlichUnpfaendbarerBetragVerbleibenderBetragunterhaltsberechtigePersonWieGlaeubiger, ByRef exception As System.Exception) As Boolean
        ' Clearing both outputs first means that on failure obj is Nothing and exception holds the
        ' cause, never a value left over from the caller.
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
    ''' Works like the three-argument form but discards the exception, leaving only the True/False
    ''' result and obj.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenMonatlichUnpfaendbarerBetragVerbleibenderBetragunterhaltsberechtigePersonWieGlaeubiger) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Throws on malformed XML or an unexpected root element. A Nothing input already fails in the
    ''' StringReader constructor with ArgumentNullException.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenMonatlichUnpfaendbarerBetragVerbleibenderBetragunterhaltsberechtigePersonWieGlaeubiger
        Dim stringReader As StringReader = Nothing
        Try
            stringReader = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)),nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenMonatlichUnpfaendbarerBetragVerbleibenderBetragunterhaltsberechtigePersonWieGlaeubiger)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose()
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Reads from the stream's current position. The stream is neither rewound nor disposed here,
    ''' so the caller keeps ownership of it.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenMonatlichUnpfaendbarerBetragVerbleibenderBetragunterhaltsberechtigePersonWieGlaeubiger
        Return CType(SerializerXml.Deserialize(s),nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenMonatlichUnpfaendbarerBetragVerbleibenderBetragunterhaltsberechtigePersonWieGlaeubiger)
    End Function
    
    ''' <summary>
    ''' Calls SaveToFile(fileName) and reports any failure, such as a missing directory or denied
    ''' access, as a False result with the cause in exception.
    ''' </summary>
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
    
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            ' The XML is built before the file is touched, so a serialization error leaves any
            ' existing file unchanged.
            Dim xmlString As String = Serialize()
            Dim info As FileInfo = New FileInfo(fileName)
            ' CreateText creates the file, or overwrites an existing one, and writes UTF-8 text.
            streamWriter = info.CreateText
            ' WriteLine adds a line break after the XML, so the file ends with one more newline
            ' than the string Serialize returns.
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub
    
    '''<summary>
    '''Deserializes xml markup from file into an object of this type
    '''</summary>
    '''<param name="fileName">string xml file to load and deserialize</param>
    '''<param name="obj">Output object of this type</param>
    '''<param name="exception">output Exception value if deserialize failed</param>
    '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenMonatlichUnpfaendbarerBetragVerbleibenderBetragunterhaltsberechtigePersonWieGlaeubiger, ByRef exception As System.Exception) As Boolean
        ' Works like the Try form of Deserialize: both outputs are reset first, and any exception
        ' from opening, reading or parsing is caught and returned.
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
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenMonatlichUnpfaendbarerBetragVerbleibenderBetragunterhaltsberechtigePersonWieGlaeubiger) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Reads the whole file into a string and then parses it with Deserialize(String), so the same
    ''' parsing rules and errors apply as for string input.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenMonatlichUnpfaendbarerBetragVerbleibenderBetragunterhaltsberechtigePersonWieGlaeubiger
        Dim fileStream As FileStream = Nothing
        Dim streamReader As StreamReader = Nothing
        Try
            ' FileMode.Open requires the file to exist and throws FileNotFoundException if it does
            ' not.
            fileStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            streamReader = New StreamReader(fileStream)
            Dim xmlString As String = streamReader.ReadToEnd
            ' The reader and the file are closed before parsing, so the file handle is released
            ' while the XML is processed. The Dispose calls in Finally matter only when reading
            ' fails.
            streamReader.Close
            fileStream.Close
            Return Deserialize(xmlString)
        Finally
            If (Not (fileStream) Is Nothing) Then
                fileStream.Dispose()
            End If
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose()
            End If
        End Try
    End Function
End Class
