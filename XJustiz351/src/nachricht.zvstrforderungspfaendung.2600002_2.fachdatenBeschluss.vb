' Maps a single Boolean, exposed as arbeitseinkommenohneBeschraenkungen and written as the element
' arbeitseinkommen.ohneBeschraenkungen, to and from XML; every new instance starts with the value
' True. It has the same helper set as its sibling types: it turns an instance into indented XML
' text, reads it back from a string, a stream or a file, and saves it to a file, all through one
' shared XmlSerializer built on first use. The throwing methods do the work, and the Try-style
' overloads convert their exceptions into a False result with the exception in an out parameter.
Option Strict Off
Imports System
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization


<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenMonatlichUnpfaendbarerBetragweiterer
    
    ''' <summary>
    ''' Set to True by the property setter each time a value is assigned, whether that value is True
    ''' or False.
    ''' </summary>
    Private _shouldSerializearbeitseinkommenohneBeschraenkungen As Boolean
    
    ''' <summary>
    ''' Backing value. The constructor sets it to True, so an instance that is never assigned still
    ''' carries True.
    ''' </summary>
    Private marbeitseinkommenohneBeschraenkungen As Boolean
    
    Private Shared _serializerXml As Xml.Serialization.XmlSerializer
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("arbeitseinkommen.ohneBeschraenkungen")>  _
    Public Property arbeitseinkommenohneBeschraenkungen() As Boolean
        Get
            Return Me.marbeitseinkommenohneBeschraenkungen
        End Get
        Set
            Me.marbeitseinkommenohneBeschraenkungen = value
            ' Marks that a value was assigned explicitly, in addition to storing it.
            Me._shouldSerializearbeitseinkommenohneBeschraenkungen = true
        End Set
    End Property
    
    ''' <summary>
    ''' XmlSerializer creates objects through this parameterless constructor, so if the input lacks
    ''' the element, the deserialized value stays True instead of becoming False.
    ''' </summary>
    Public Sub New()
        MyBase.New
        Me.marbeitseinkommenohneBeschraenkungen = true
    End Sub
    
    Private Shared ReadOnly Property SerializerXml() As Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                ' Built for this type only. Later calls reuse the field instead of constructing
                ' another serializer.
                _serializerXml = New Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenMonatlichUnpfaendbarerBetragweiterer))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' A Boolean boxed for Object.Equals is never Nothing, so this method returns True in every
    ''' case and the element is always written: as true for a fresh instance, or as false after the
    ''' property is set to False.
    ''' </summary>
    Public Overridable Function ShouldSerializearbeitseinkommenohneBeschraenkungen() As Boolean
        Return Not Object.Equals(marbeitseinkommenohneBeschraenkungen, Nothing)
    End Function
    
    ''' <summary>
    ''' Produces indented XML with each attribute on its own line, collected in a memory stream and
    ''' returned as one string.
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
            SerializerXml.Serialize(xmlWriter, Me)
            ' The stream is rewound after writing; otherwise ReadToEnd would start at the end and
            ' return nothing.
            memoryStream.Seek(0, SeekOrigin.Begin)
            xmlStream = New StreamReader(memoryStream)
            Return xmlStream.ReadToEnd()
        Finally
            ' Each object is disposed only if it was created, so a failure inside the serializer
            ' does not cause a second exception here.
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
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenMonatlichUnpfaendbarerBetragweiterer, ByRef exception As System.Exception) As Boolean
        ' Resets both outputs so a failed parse leaves obj as Nothing and passes the exception
        ' back to the caller.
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
    ''' Delegates to the three-argument form and drops the exception, for callers that need only
    ''' success or failure.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenMonatlichUnpfaendbarerBetragweiterer) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Malformed XML, or a root element that does not match this type, makes this throw. A Nothing
    ''' input fails as soon as the StringReader is created.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenMonatlichUnpfaendbarerBetragweiterer
        Dim stringReader As StringReader = Nothing
        Try
            stringReader = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)),nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenMonatlichUnpfaendbarerBetragweiterer)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose()
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Reads from the stream's current position and leaves the stream open; closing it is the
    ''' caller's job.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenMonatlichUnpfaendbarerBetragweiterer
        Return CType(SerializerXml.Deserialize(s),nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenMonatlichUnpfaendbarerBetragweiterer)
    End Function
    
    ''' <summary>
    ''' Catches every exception from SaveToFile(fileName) and returns it through exception together
    ''' with False.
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
            ' Serialization happens before the file is opened, so an error here does not truncate
            ' an existing file.
            Dim xmlString As String = Serialize()
            Dim info As FileInfo = New FileInfo(fileName)
            ' CreateText overwrites any existing file with this name rather than appending to it.
            streamWriter = info.CreateText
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
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenMonatlichUnpfaendbarerBetragweiterer, ByRef exception As System.Exception) As Boolean
        ' Resets both outputs first, so obj is Nothing whenever False is returned.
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
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenMonatlichUnpfaendbarerBetragweiterer) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Loads the text first and parses it afterwards via Deserialize(String), so file errors and
    ''' XML errors surface from different steps.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellenMonatlichUnpfaendbarerBetragweiterer
        Dim fileStream As FileStream = Nothing
        Dim streamReader As StreamReader = Nothing
        Try
            ' Opening with FileMode.Open throws if the file does not exist; read access alone is
            ' requested.
            fileStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            streamReader = New StreamReader(fileStream)
            Dim xmlString As String = streamReader.ReadToEnd
            ' Both are closed before parsing starts; disposing them again in Finally has no
            ' further effect after Close.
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
