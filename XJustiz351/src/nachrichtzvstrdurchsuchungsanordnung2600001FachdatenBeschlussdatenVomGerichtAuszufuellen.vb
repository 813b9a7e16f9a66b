' Holds the court-filled part of a decision as five child elements: a nested duration object, a
' Boolean authority flag, a nested selection object, a nested reasons object and a repeated text
' element. It converts them to and from XML with one shared, lazily created XmlSerializer.
' Serialize yields indented text, SaveToFile writes that text to disk, and LoadFromFile reads a
' file into a string for Deserialize. By naming convention, XmlSerializer asks the ShouldSerialize
' methods which elements to omit. The array has no such method and is governed only by its
' content.
Option Strict On
Option Explicit On

Imports System.Xml
Imports System.Xml.Serialization
'''<remarks/>
<System.SerializableAttribute(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellen

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("anordnung.ermaechtigung.dauer")>  _
    Public Property anordnungermaechtigungdauer() As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellenAnordnungermaechtigungdauer
        Get
            ' Returns the nested object as held, Nothing included, without creating one on demand.
            Return Me.manordnungermaechtigungdauer
        End Get
        Set
            ' Assigning Nothing removes the anordnung.ermaechtigung.dauer element from the output
            ' via ShouldSerializeanordnungermaechtigungdauer.
            Me.manordnungermaechtigungdauer = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("befugnis.oeffnungenUndBeschlagnahmePfandstuecke")>  _
    Public Property befugnisoeffnungenUndBeschlagnahmePfandstuecke() As Boolean
        Get
            ' Bound to the element befugnis.oeffnungenUndBeschlagnahmePfandstuecke by the
            ' attribute, since the dotted name is not a valid VB identifier.
            Return Me.mbefugnisoeffnungenUndBeschlagnahmePfandstuecke
        End Get
        Set
            ' Setting the property also raises the companion flag, which the constructor leaves
            ' False by assigning the field directly.
            Me.mbefugnisoeffnungenUndBeschlagnahmePfandstuecke = value
            Me._shouldSerializebefugnisoeffnungenUndBeschlagnahmePfandstuecke = true
        End Set
    End Property

    '''<remarks/>
    Public Property auswahl_weitereAnordnungen() As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellenAuswahl_weitereAnordnungen
        Get
            Return Me.mauswahl_weitereAnordnungen
        End Get
        Set
            ' A Nothing value drops the auswahl_weitereAnordnungen element when writing.
            Me.mauswahl_weitereAnordnungen = value
        End Set
    End Property

    '''<remarks/>
    Public Property gruende() As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellenGruende
        Get
            Return Me.mgruende
        End Get
        Set
            ' A Nothing value drops the gruende element when writing.
            Me.mgruende = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("sonstigeGruendeOderWeitereAnordnungen")>  _
    Public Property sonstigeGruendeOderWeitereAnordnungen() As String()
        Get
            ' Returns the stored array itself, so changing its items changes this object's
            ' content.
            Return Me.msonstigeGruendeOderWeitereAnordnungen
        End Get
        Set
            ' With XmlElementAttribute on an array, each string is written as its own
            ' sonstigeGruendeOderWeitereAnordnungen element with no wrapper. Nothing or an empty
            ' array writes none.
            Me.msonstigeGruendeOderWeitereAnordnungen = value
        End Set
    End Property

    ''' <summary>
    ''' Created on first use and stored in the shared field, so all instances share one serializer.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If (nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellen._serializerXml Is Nothing) Then
                nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellen._serializerXml = (New System.Xml.Serialization.XmlSerializerFactory()).CreateSerializer(GetType(nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellen))
            End If
            Return nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellen._serializerXml
        End Get
    End Property

    ''' <summary>
    ''' The Boolean is boxed for Object.Equals and never equals Nothing. So this returns True for
    ''' True and False alike, and the element is always written.
    ''' </summary>
    Public Overridable Function ShouldSerializebefugnisoeffnungenUndBeschlagnahmePfandstuecke() As Boolean
        Return Not Object.Equals(Me.mbefugnisoeffnungenUndBeschlagnahmePfandstuecke, Nothing)
    End Function

    ''' <summary>
    ''' Omits the duration element only while the field is Nothing.
    ''' </summary>
    Public Overridable Function ShouldSerializeanordnungermaechtigungdauer() As Boolean
        Return Not Object.Equals(Me.manordnungermaechtigungdauer, Nothing)
    End Function

    ''' <summary>
    ''' Omits the selection element only while the field is Nothing.
    ''' </summary>
    Public Overridable Function ShouldSerializeauswahl_weitereAnordnungen() As Boolean
        Return Not Object.Equals(Me.mauswahl_weitereAnordnungen, Nothing)
    End Function

    ''' <summary>
    ''' Omits the reasons element only while the field is Nothing.
    ''' </summary>
    Public Overridable Function ShouldSerializegruende() As Boolean
        Return Not Object.Equals(Me.mgruende, Nothing)
    End Function

    ''' <summary>
    ''' Serializes into a MemoryStream through an XmlWriter, then reads the bytes back as the
    ''' returned string.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim streamReader As System.IO.StreamReader = Nothing
        Dim memoryStream As System.IO.MemoryStream = Nothing
        Try
            memoryStream = New System.IO.MemoryStream()
            Dim xmlWriterSettings As XmlWriterSettings = New XmlWriterSettings()
            ' Erzeugtes XML indentieren
            xmlWriterSettings.Indent = True
            ' Two-space indentation. NewLineOnAttributes splits attributes onto separate lines,
            ' which requires Indent to be True.
            xmlWriterSettings.IndentChars = "  "
            xmlWriterSettings.NewLineOnAttributes = True
            Dim xmlWriter As Xml.XmlWriter = Xml.XmlWriter.Create(memoryStream, xmlWriterSettings)
            ' Serialisieren
            SerializerXml.Serialize(xmlWriter, Me)
            ' Writing left the position at the end; rewinding lets ReadToEnd return the whole
            ' document instead of an empty string.
            memoryStream.Seek(0, System.IO.SeekOrigin.Begin)

            ' Decodes as UTF-8 unless a byte-order mark names another encoding.
            streamReader = New System.IO.StreamReader(memoryStream)
            Return streamReader.ReadToEnd()
        Finally
            ' The reader's Dispose also closes memoryStream, and the second Dispose is an allowed
            ' repeat.
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose()
            End If
            If (Not (memoryStream) Is Nothing) Then
                memoryStream.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Deserializes XML markup into an object
    ''' </summary>
    ''' <param name="input">string XML markup to deserialize</param>
    ''' <param name="obj">Output object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellen, ByRef exception As System.Exception) As Boolean
        ' Outputs are reset first: failure leaves obj as Nothing with exception set, and success
        ' leaves exception as Nothing.
        exception = Nothing
        obj = Nothing
        Try
            obj = nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellen.Deserialize(input)
            Return True
        Catch ex As System.Exception
            ' Catches everything, such as ArgumentNullException for a Nothing input or
            ' InvalidOperationException from XmlSerializer for XML that does not match this class.
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Delegates to the three-argument overload and discards the exception.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellen) As Boolean
        Dim exception As System.Exception = Nothing
        Return nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellen.Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Reads the string through a StringReader and XmlReader and casts the result. Errors reach the
    ''' caller unchanged.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellen
        Dim stringReader As System.IO.StringReader = Nothing
        Try
            stringReader = New System.IO.StringReader(input)
            Return CType(nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellen.SerializerXml.Deserialize(Xml.XmlReader.Create(stringReader)), nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellen)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Deserializes XML markup into an object
    ''' </summary>
    ''' <param name="s">Stream to read the object from</param>
    ''' <returns>Output object</returns>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellen
        ' Parses from the current position of s and does not dispose it; the caller owns the
        ' stream.
        Return CType(nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellen.SerializerXml.Deserialize(s), nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellen)
    End Function

    ''' <summary>
    ''' Serializes current object into a file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        ' Reset so that success reports Nothing. Any failure while serializing or writing is
        ' returned here with False.
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch e As System.Exception
            exception = e
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Serialization finishes before FileInfo.CreateText creates or overwrites the file, so a
    ''' failing Serialize leaves an existing file intact. WriteLine appends a line break after the
    ''' UTF-8 text.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize()
            Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            streamWriter = xmlFile.CreateText()
            streamWriter.WriteLine(xmlString)
            ' Releases the writer on the normal path. Finally handles the case where an exception
            ' bypasses this line.
            streamWriter.Close()
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Deserializes xml markup from file into an object
    ''' </summary>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="obj">Output object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellen, ByRef exception As System.Exception) As Boolean
        ' If the file cannot be opened or parsed, obj stays Nothing and exception carries the
        ' cause.
        exception = Nothing
        obj = Nothing
        Try
            obj = nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellen.LoadFromFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Only the Boolean result is kept; the exception is discarded.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellen) As Boolean
        Dim exception As System.Exception = Nothing
        Return nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellen.LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' FileMode.Open requires an existing file. The content is read completely and both handles are
    ''' closed before Deserialize(String) parses it.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellen
        Dim fileStream As System.IO.FileStream = Nothing
        Dim streamReader As System.IO.StreamReader = Nothing
        Try
            fileStream = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            streamReader = New System.IO.StreamReader(fileStream)
            Dim xmlString As String = (streamReader.ReadToEnd)
            streamReader.Close()
            fileStream.Close()

            Return nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellen.Deserialize(xmlString)
        Finally
            ' These Dispose calls matter only when an exception occurred before the Close calls.
            If (Not (fileStream) Is Nothing) Then
                fileStream.Dispose()
            End If
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose()
            End If
        End Try
    End Function

    ''' <remarks/>
    Private manordnungermaechtigungdauer As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellenAnordnungermaechtigungdauer

    ''' <remarks/>
    Private mbefugnisoeffnungenUndBeschlagnahmePfandstuecke As Boolean

    ''' <remarks/>
    Private _shouldSerializebefugnisoeffnungenUndBeschlagnahmePfandstuecke As Boolean

    ''' <remarks/>
    Private mauswahl_weitereAnordnungen As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellenAuswahl_weitereAnordnungen

    ''' <remarks/>
    Private mgruende As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellenGruende

    ''' <remarks/>
    Private msonstigeGruendeOderWeitereAnordnungen() As String

    ''' <summary>
    ''' Presets the authority flag to True through the field. XmlSerializer runs this constructor
    ''' too, so input lacking the befugnis element reads back as True rather than False.
    ''' </summary>
    Public Sub New()
        MyBase.New
        Me.mbefugnisoeffnungenUndBeschlagnahmePfandstuecke = true
    End Sub


    ''' <remarks/>
    Private Shared _serializerXml As XmlSerializer
End Class
