' Maps three values to XML: a Boolean flag written as
' nichtBeruecksichtigungVonUnterhaltsberechtigten that defaults to True, a TypeGDSRefRollennummer
' value written as ref.schuldner, and a nested vomGerichtAuszufuellen object. The nested objects
' become child elements, written by the same shared XmlSerializer that is built on first use and
' serves every Serialize, Deserialize, SaveToFile and LoadFromFile call. The ShouldSerialize
' methods drop the two reference-typed elements while they are Nothing, but the flag is always
' written. Try-style overloads wrap the throwing methods and report failure through a False result
' plus an exception out parameter.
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
Public Class nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850cAbsatz6ZPO
    
    ''' <summary>
    ''' Set to True by the property setter whenever the flag is assigned.
    ''' </summary>
    Private _shouldSerializenichtBeruecksichtigungVonUnterhaltsberechtigten As Boolean
    
    ''' <summary>
    ''' Initialised to True in the constructor, so the flag reads True until it is changed.
    ''' </summary>
    Private mnichtBeruecksichtigungVonUnterhaltsberechtigten As Boolean
    
    ''' <summary>
    ''' Left as Nothing by the constructor, so ref.schuldner is omitted from the XML until a value
    ''' is assigned.
    ''' </summary>
    Private mrefschuldner As TypeGDSRefRollennummer
    
    ''' <summary>
    ''' Nested object serialized as its own child element inside this one, including all of that
    ''' type's elements.
    ''' </summary>
    Private mvomGerichtAuszufuellen As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850cAbsatz6ZPOVomGerichtAuszufuellen
    
    Private Shared _serializerXml As Xml.Serialization.XmlSerializer
    
    ''' <summary>
    ''' No XmlElement attribute is applied, so the element name in the XML is the property name
    ''' unchanged.
    ''' </summary>
    Public Property nichtBeruecksichtigungVonUnterhaltsberechtigten() As Boolean
        Get
            Return Me.mnichtBeruecksichtigungVonUnterhaltsberechtigten
        End Get
        Set
            Me.mnichtBeruecksichtigungVonUnterhaltsberechtigten = value
            ' Records the explicit assignment alongside the stored value.
            Me._shouldSerializenichtBeruecksichtigungVonUnterhaltsberechtigten = true
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("ref.schuldner")>  _
    Public Property refschuldner() As TypeGDSRefRollennummer
        Get
            Return Me.mrefschuldner
        End Get
        Set
            Me.mrefschuldner = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property vomGerichtAuszufuellen() As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850cAbsatz6ZPOVomGerichtAuszufuellen
        Get
            Return Me.mvomGerichtAuszufuellen
        End Get
        Set
            Me.mvomGerichtAuszufuellen = value
        End Set
    End Property
    
    ''' <summary>
    ''' Used by XmlSerializer when reading, so input without the flag element yields True rather
    ''' than False.
    ''' </summary>
    Public Sub New()
        MyBase.New
        Me.mnichtBeruecksichtigungVonUnterhaltsberechtigten = true
    End Sub
    
    Private Shared ReadOnly Property SerializerXml() As Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                ' Built once for this type and kept in the shared field for all later calls.
                _serializerXml = New Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850cAbsatz6ZPO))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' The boxed Boolean never equals Nothing, so this method always returns True and the flag
    ''' element appears in every serialized output.
    ''' </summary>
    Public Overridable Function ShouldSerializenichtBeruecksichtigungVonUnterhaltsberechtigten() As Boolean
        Return Not Object.Equals(mnichtBeruecksichtigungVonUnterhaltsberechtigten, Nothing)
    End Function
    
    ''' <summary>
    ''' Object.Equals with a Nothing argument returns False for any assigned object, so
    ''' ref.schuldner appears exactly when refschuldner is not Nothing.
    ''' </summary>
    Public Overridable Function ShouldSerializerefschuldner() As Boolean
        Return Not Object.Equals(mrefschuldner, Nothing)
    End Function
    
    ''' <summary>
    ''' Same rule for the nested object: while it is Nothing, no vomGerichtAuszufuellen element is
    ''' written.
    ''' </summary>
    Public Overridable Function ShouldSerializevomGerichtAuszufuellen() As Boolean
        Return Not Object.Equals(mvomGerichtAuszufuellen, Nothing)
    End Function
    
    ''' <summary>
    ''' Writes this object and any assigned nested objects into one indented XML document in memory
    ''' and returns it as text.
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
            ' Rewinding is required because the writer leaves the position at the end; reading
            ' from there would give an empty string.
            memoryStream.Seek(0, SeekOrigin.Begin)
            xmlStream = New StreamReader(memoryStream)
            Return xmlStream.ReadToEnd()
        Finally
            ' Both disposals are guarded, since either object may still be Nothing if an earlier
            ' step threw.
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
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850cAbsatz6ZPO, ByRef exception As System.Exception) As Boolean
        ' Clearing obj and exception before the attempt means that a False result always comes
        ' with obj set to Nothing.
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
    ''' Convenience overload that hides the exception and keeps only the success flag and the
    ''' result.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850cAbsatz6ZPO) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' The nested ref.schuldner and vomGerichtAuszufuellen elements are read in the same pass. Bad
    ''' XML anywhere in the document makes the whole call throw.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850cAbsatz6ZPO
        Dim stringReader As StringReader = Nothing
        Try
            stringReader = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)),nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850cAbsatz6ZPO)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose()
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' The stream is read from where it stands and is left open for the caller.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850cAbsatz6ZPO
        Return CType(SerializerXml.Deserialize(s),nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850cAbsatz6ZPO)
    End Function
    
    ''' <summary>
    ''' Turns any failure of SaveToFile(fileName) into False and hands the cause back through
    ''' exception.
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
            ' Building the XML first means a serialization error never creates or empties the
            ' target file.
            Dim xmlString As String = Serialize()
            Dim info As FileInfo = New FileInfo(fileName)
            streamWriter = info.CreateText
            ' A line break is written after the document, and the file is created or overwritten
            ' as UTF-8.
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
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850cAbsatz6ZPO, ByRef exception As System.Exception) As Boolean
        ' Reset before the call so that a missing file or bad XML leaves obj as Nothing and sets
        ' exception.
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
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850cAbsatz6ZPO) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Reads the complete file into memory and parses it with Deserialize(String), so string and
    ''' file input follow the same rules.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850cAbsatz6ZPO
        Dim fileStream As FileStream = Nothing
        Dim streamReader As StreamReader = Nothing
        Try
            ' Throws if the file is missing, because FileMode.Open never creates one.
            fileStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            streamReader = New StreamReader(fileStream)
            Dim xmlString As String = streamReader.ReadToEnd
            ' The file is released before parsing. The guarded Dispose calls below only matter
            ' when reading itself fails.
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
