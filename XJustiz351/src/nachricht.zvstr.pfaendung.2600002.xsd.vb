Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO


''' <summary>
''' Holds two optional child elements. The role reference is written under the name
''' ref.unterhaltsberechtigtePerson. The relationship code has no XmlElement attribute, so it is
''' written under its property name. The two ShouldSerialize methods at the end of the class decide
''' whether each element is written at all.
''' </summary>
<Serializable(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseUnterhaltspflichtenUnterhaltsberechtigtePerson

    ''' <summary>
    ''' Backing field for refunterhaltsberechtigtePerson;
    ''' ShouldSerializerefunterhaltsberechtigtePerson reads it to decide whether the element appears
    ''' in the output.
    ''' </summary>
    Private mrefunterhaltsberechtigtePerson As TypeGDSRefRollennummer

    ''' <summary>
    ''' Backing field for verwandtschaftsverhaeltnisZumSchuldner;
    ''' ShouldSerializeverwandtschaftsverhaeltnisZumSchuldner reads it in the same way.
    ''' </summary>
    Private mverwandtschaftsverhaeltnisZumSchuldner As CodeZVSTRUnterhaltsberechtigter

    ''' <summary>
    ''' <para>Die Aktennummer für eine Verfahrensrolle.</para>
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("ref.unterhaltsberechtigtePerson")>  _
    Public Property refunterhaltsberechtigtePerson() As TypeGDSRefRollennummer
        Get
            Return Me.mrefunterhaltsberechtigtePerson
        End Get
        Set
            ' The setter does no validation, so any value, including Nothing, is stored and later
            ' controls the output through the matching ShouldSerialize method.
            Me.mrefunterhaltsberechtigtePerson = Value
        End Set
    End Property

    ''' <summary>
    ''' <para>Gibt an, in welchem verwandtschaftlichen Verhältnis die unterhaltsberechtigte Person zum Schuldner steht. nachrichtinhalt.xjustiz_namensverzeichnisse.0003004 Verwandtschaftsverhältnis</para>
    ''' </summary>
    Public Property verwandtschaftsverhaeltnisZumSchuldner() As CodeZVSTRUnterhaltsberechtigter
        Get
            Return Me.mverwandtschaftsverhaeltnisZumSchuldner
        End Get
        Set
            Me.mverwandtschaftsverhaeltnisZumSchuldner = Value
        End Set
    End Property

    ''' <summary>
    ''' Serializes current nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseUnterhaltspflichtenUnterhaltsberechtigtePerson object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        ' Both are declared before the Try so that the Finally block can dispose whichever one was
        ' created before a failure.
        Dim streamReader As StreamReader = Nothing
        Dim memoryStream As MemoryStream = Nothing
        Try
            ' The XML goes into memory first and is then read back as text, so the result is a
            ' string and the disk is never touched.
            memoryStream = New MemoryStream()
            Dim xmlWriterSettings As XmlWriterSettings = New XmlWriterSettings()
            ' A XmlWriter must be used inorder to enable a change of the IndentChars property
            xmlWriterSettings.Indent = true
            ' Each nesting level is indented by two spaces, and NewLineOnAttributes puts every
            ' attribute on its own line, which makes the output readable but longer than compact
            ' XML.
            xmlWriterSettings.IndentChars = "  "
            xmlWriterSettings.NewLineOnAttributes = true
            ' Creating an XmlWriter over the stream is what applies the settings above; with these
            ' settings the writer also emits an XML declaration first.
            Dim xmlWriter As XmlWriter = XmlWriter.Create(memoryStream, xmlWriterSettings)
            Dim serializer As XmlSerializer = SerializerXml
            ' Me is written as the document root, and members whose ShouldSerialize method returns
            ' False are left out.
            serializer.Serialize(xmlWriter, Me)
            ' The stream must be rewound because writing left its position at the end; without the
            ' rewind, ReadToEnd would return an empty string.
            memoryStream.Seek(0,SeekOrigin.Begin)
            streamReader = New StreamReader(memoryStream)
            ' Assigning to the function name sets the return value, and the Finally block still
            ' runs before the string reaches the caller.
            Serialize = streamReader.ReadToEnd
        Finally
            ' Disposing the StreamReader also disposes the MemoryStream under it, so the second
            ' Dispose below acts on a stream that is already disposed, which Dispose allows.
            If (streamReader IsNot Nothing) Then
                streamReader.Dispose
            End If
            If (memoryStream IsNot Nothing) Then
                memoryStream.Dispose
            End If
        End Try
    End Function

    ''' <summary>
    ''' Deserializes workflow markup into an nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseUnterhaltspflichtenUnterhaltsberechtigtePerson object
    ''' </summary>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseUnterhaltspflichtenUnterhaltsberechtigtePerson object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, <System.Runtime.InteropServices.OutAttribute()> ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseUnterhaltspflichtenUnterhaltsberechtigtePerson, <System.Runtime.InteropServices.OutAttribute()> ByRef exception As System.Exception) As Boolean
        ' Both out values are reset first, so a failure never leaves the caller's earlier values
        ' in obj or exception.
        exception = Nothing
        obj = Nothing
        Try
            ' Delegates to the throwing string overload; any exception it raises, such as one for
            ' malformed XML or a Nothing input, becomes a False result.
            obj = Deserialize(input)
            Return true
        Catch ex As Exception
            ' The exception is handed back instead of rethrown, and obj stays Nothing in this
            ' case.
            exception = ex
            Return false
        End Try
    End Function

    ''' <summary>
    ''' Works like the three-argument form but drops the exception, so the caller learns only
    ''' whether the call succeeded.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, <System.Runtime.InteropServices.OutAttribute()> ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseUnterhaltspflichtenUnterhaltsberechtigtePerson) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(ByVal input As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseUnterhaltspflichtenUnterhaltsberechtigtePerson
        Dim stringReader As StringReader = Nothing
        Try
            ' A Nothing input already fails in the StringReader constructor; empty or malformed
            ' text fails later, inside the serializer.
            stringReader = New StringReader(input)
            ' XmlReader.Create wraps the text. The cast holds because SerializerXml was built for
            ' exactly this type. A root element that does not match makes the serializer throw
            ' InvalidOperationException.
            Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)),nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseUnterhaltspflichtenUnterhaltsberechtigtePerson)
        Finally
            ' Runs whether parsing succeeded or threw, and releases the reader over the input
            ' string.
            If (stringReader IsNot Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function

    ''' <summary>
    ''' Reads from the caller's stream at its current position and neither closes nor disposes it,
    ''' so the caller keeps ownership; exceptions pass through unchanged.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseUnterhaltspflichtenUnterhaltsberechtigtePerson
        Return CType(SerializerXml.Deserialize(s),nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseUnterhaltspflichtenUnterhaltsberechtigtePerson)
    End Function

    ''' <summary>
    ''' Serializes current nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseUnterhaltspflichtenUnterhaltsberechtigtePerson object into file
    ''' </summary>
    ''' <param name="fileName">name of the file where to save nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseUnterhaltspflichtenUnterhaltsberechtigtePerson object</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, <System.Runtime.InteropServices.OutAttribute()> ByRef exception As System.Exception) As Boolean
        ' Reset first, so a successful save reports Nothing.
        exception = Nothing
        Try
            ' Any failure while serializing, creating the file or writing to it is caught below
            ' and reported as False plus the exception.
            SaveToFile(fileName)
            Return true
        Catch e As Exception
            exception = e
            Return false
        End Try
    End Function

    ''' <summary>
    ''' The whole XML string is built before the file is opened, so if serialization fails an
    ''' existing file is left untouched; once CreateText has run, an existing file is overwritten.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize()
            Dim xmlfile As FileInfo = New FileInfo(fileName)
            ' FileInfo.CreateText returns a UTF-8 StreamWriter that creates the file or truncates
            ' an existing one.
            streamWriter = xmlfile.CreateText()
            ' WriteLine adds a line terminator after the XML, so the file ends with a newline that
            ' the string from Serialize does not have.
            streamWriter.WriteLine(xmlString)
            ' Close flushes the text to disk; the Dispose in Finally covers the path where
            ' WriteLine threw before this line was reached.
            streamWriter.Close()
        Finally
            If (streamWriter IsNot Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Deserializes xml markup from file into an nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseUnterhaltspflichtenUnterhaltsberechtigtePerson object
    ''' </summary>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="obj">Output nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseUnterhaltspflichtenUnterhaltsberechtigtePerson object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, <System.Runtime.InteropServices.OutAttribute()> ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseUnterhaltspflichtenUnterhaltsberechtigtePerson, <System.Runtime.InteropServices.OutAttribute()> ByRef exception As System.Exception) As Boolean
        ' Reset first, so a success leaves exception as Nothing and a failure leaves obj as
        ' Nothing.
        exception = Nothing
        obj = Nothing
        Try
            ' Any error from opening, reading or parsing the file, such as a missing path, becomes
            ' a False result with the exception in the out parameter.
            obj = LoadFromFile(fileName)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function

    ''' <summary>
    ''' Same as the three-argument form, but the exception is discarded.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, <System.Runtime.InteropServices.OutAttribute()> ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseUnterhaltspflichtenUnterhaltsberechtigtePerson) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseUnterhaltspflichtenUnterhaltsberechtigtePerson
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' FileMode.Open requires the file to exist, and FileAccess.Read lets a read-only file
            ' be loaded.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            ' The whole file is read into memory as text before parsing; StreamReader checks for a
            ' byte order mark to choose the encoding.
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            ' Both are closed before parsing, so the file handle is released while Deserialize
            ' runs.
            file.Close()
            ' Reuses the string overload, so file input takes the same XmlReader path and fails
            ' under the same rules as string input.
            Return Deserialize(xmlString)
        Finally
            ' Runs on every path and covers failures between opening and closing the file; calling
            ' Dispose after Close has no further effect.
            If (file IsNot Nothing) Then
                file.Dispose
            End If
            If (sr IsNot Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function

    ''' <summary>
    ''' Per-class cache for the serializer; each class in this file keeps its own field, and
    ''' SerializerXml fills it.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer

    ''' <summary>
    ''' Serializer object for Xml
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            ' The serializer is built on first access and reused by every later Serialize and
            ' Deserialize call in this class, because building an XmlSerializer is costly.
            If (Nothing Is _serializerXml) Then
                Dim factory As New XmlSerializerFactory()
                ' CreateSerializer reads the Xml attributes on this class and its members to build
                ' the element mapping.
                _serializerXml = factory.CreateSerializer(GetType(nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseUnterhaltspflichtenUnterhaltsberechtigtePerson))
            End If
            Return _serializerXml
        End Get
    End Property 

    ''' <summary>
    ''' <para>Die Aktennummer für eine Verfahrensrolle.</para>
    ''' </summary>
    Public Overridable Function ShouldSerializerefunterhaltsberechtigtePerson() As Boolean
        ' XmlSerializer finds this method through the ShouldSerialize plus property name pattern.
        ' It omits ref.unterhaltsberechtigtePerson when the method returns False, which happens
        ' only when Object.Equals finds the field equal to Nothing.
        Return Not Object.Equals( Me.mrefunterhaltsberechtigtePerson, Nothing)
    End Function

    ''' <summary>
    ''' <para>Gibt an, in welchem verwandtschaftlichen Verhältnis die unterhaltsberechtigte Person zum Schuldner steht. nachrichtinhalt.xjustiz_namensverzeichnisse.0003004 Verwandtschaftsverhältnis</para>
    ''' </summary>
    Public Overridable Function ShouldSerializeverwandtschaftsverhaeltnisZumSchuldner() As Boolean
        ' Same rule for the relationship element: a field equal to Nothing is left out of the XML
        ' instead of being written as an empty element.
        Return Not Object.Equals( Me.mverwandtschaftsverhaeltnisZumSchuldner, Nothing)
    End Function
End Class

''' <summary>
''' <para>Angaben zum Umfang der Unterhaltspflicht des Schuldners. nachrichtinhalt.xjustiz_vollstreckung.CodeVSTFUnterhaltspflicht_Umfang nicht = Nicht                                                                             teilweise = Teilweise                                                                             vollstaendig = Vollständig</para>
''' </summary>
<Serializable(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseUnterhaltspflichtenAuswahl_umfangUnterhaltspflicht

    ''' <summary>
    ''' Set to True by the ItemElementName setter. It lets ShouldSerializeItemElementName tell an
    ''' explicitly assigned value from the field's initial value, even when both are
    ''' ItemChoiceType10.nicht.
    ''' </summary>
    Private _shouldSerializeItemElementName As Boolean

    ''' <summary>
    ''' Set to True each time Item is assigned.
    ''' </summary>
    Private _shouldSerializeItem As Boolean

    ''' <summary>
    ''' Holds the Boolean text of whichever choice element is written; it is False until it is set
    ''' or read from XML.
    ''' </summary>
    Private mitem As Boolean

    ''' <summary>
    ''' Chooses which of the three element names carries Item; during deserialization the serializer
    ''' fills it in from the element it found.
    ''' </summary>
    Private mitemElementName As ItemChoiceType10

    ''' <summary>
    ''' XmlChoiceIdentifier ties this property to ItemElementName. When writing, the enum value
    ''' picks nicht, teilweise or vollstaendig as the element name and the Boolean becomes its text,
    ''' for example teilweise containing true. When reading, whichever of the three appears sets
    ''' Item and ItemElementName together. The enum member names must match these element names for
    ''' the mapping to work.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("nicht"),  _
     System.Xml.Serialization.XmlElementAttribute("teilweise"),  _
     System.Xml.Serialization.XmlElementAttribute("vollstaendig"),  _
     System.Xml.Serialization.XmlChoiceIdentifierAttribute("ItemElementName")>  _
    Public Property Item() As Boolean
        Get
            Return Me.mitem
        End Get
        Set
            Me.mitem = Value
            ' Marks Item as assigned, independently of the choice of element name.
            Me._shouldSerializeItem = true
        End Set
    End Property

    ''' <summary>
    ''' Not written as XML of its own; its value appears only as the name of the element that
    ''' carries Item.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property ItemElementName() As ItemChoiceType10
        Get
            Return Me.mitemElementName
        End Get
        Set
            Me.mitemElementName = Value
            ' Records that a name was chosen explicitly, which makes
            ' ShouldSerializeItemElementName return True from then on.
            Me._shouldSerializeItemElementName = true
        End Set
    End Property

    ''' <summary>
    ''' Serializes current nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseUnterhaltspflichtenAuswahl_umfangUnterhaltspflicht object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        Dim streamReader As StreamReader = Nothing
        Dim memoryStream As MemoryStream = Nothing
        Try
            memoryStream = New MemoryStream()
            Dim xmlWriterSettings As XmlWriterSettings = New XmlWriterSettings()
            ' A XmlWriter must be used inorder to enable a change of the IndentChars property
            xmlWriterSettings.Indent = true
            xmlWriterSettings.IndentChars = "  "
            xmlWriterSettings.NewLineOnAttributes = true
            Dim xmlWriter As XmlWriter = XmlWriter.Create(memoryStream, xmlWriterSettings)
            Dim serializer As XmlSerializer = SerializerXml
            ' Item and its element name are written together here: the serializer reads
            ' ItemElementName to choose the tag and writes Item as that tag's text.
            serializer.Serialize(xmlWriter, Me)
            memoryStream.Seek(0,SeekOrigin.Begin)
            streamReader = New StreamReader(memoryStream)
            Serialize = streamReader.ReadToEnd
        Finally
            If (streamReader IsNot Nothing) Then
                streamReader.Dispose
            End If
            If (memoryStream IsNot Nothing) Then
                memoryStream.Dispose
            End If
        End Try
    End Function

    ''' <summary>
    ''' Deserializes workflow markup into an nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseUnterhaltspflichtenAuswahl_umfangUnterhaltspflicht object
    ''' </summary>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseUnterhaltspflichtenAuswahl_umfangUnterhaltspflicht object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, <System.Runtime.InteropServices.OutAttribute()> ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseUnterhaltspflichtenAuswahl_umfangUnterhaltspflicht, <System.Runtime.InteropServices.OutAttribute()> ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' Input whose root element does not match this class makes the inner call throw, so
            ' the result is False with the exception returned.
            obj = Deserialize(input)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function

    Public Shared Function Deserialize(ByVal input As String, <System.Runtime.InteropServices.OutAttribute()> ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseUnterhaltspflichtenAuswahl_umfangUnterhaltspflicht) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(ByVal input As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseUnterhaltspflichtenAuswahl_umfangUnterhaltspflicht
        Dim stringReader As StringReader = Nothing
        Try
            stringReader = New StringReader(input)
            ' After parsing, ItemElementName tells which of nicht, teilweise or vollstaendig was
            ' present, and Item holds that element's true or false text.
            Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)),nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseUnterhaltspflichtenAuswahl_umfangUnterhaltspflicht)
        Finally
            If (stringReader IsNot Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function

    ''' <summary>
    ''' The serializer reads the stream directly, with no StringReader involved, and the caller
    ''' remains responsible for disposing the stream.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseUnterhaltspflichtenAuswahl_umfangUnterhaltspflicht
        Return CType(SerializerXml.Deserialize(s),nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseUnterhaltspflichtenAuswahl_umfangUnterhaltspflicht)
    End Function

    ''' <summary>
    ''' Serializes current nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseUnterhaltspflichtenAuswahl_umfangUnterhaltspflicht object into file
    ''' </summary>
    ''' <param name="fileName">name of the file where to save nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseUnterhaltspflichtenAuswahl_umfangUnterhaltspflicht object</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, <System.Runtime.InteropServices.OutAttribute()> ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return true
        Catch e As Exception
            exception = e
            Return false
        End Try
    End Function

    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            ' For this class the file holds the root element and, inside it, one choice element
            ' named by ItemElementName.
            Dim xmlString As String = Serialize()
            Dim xmlfile As FileInfo = New FileInfo(fileName)
            streamWriter = xmlfile.CreateText()
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            If (streamWriter IsNot Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Deserializes xml markup from file into an nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseUnterhaltspflichtenAuswahl_umfangUnterhaltspflicht object
    ''' </summary>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="obj">Output nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseUnterhaltspflichtenAuswahl_umfangUnterhaltspflicht object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, <System.Runtime.InteropServices.OutAttribute()> ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseUnterhaltspflichtenAuswahl_umfangUnterhaltspflicht, <System.Runtime.InteropServices.OutAttribute()> ByRef exception As System.Exception) As Boolean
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

    Public Shared Function LoadFromFile(ByVal fileName As String, <System.Runtime.InteropServices.OutAttribute()> ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseUnterhaltspflichtenAuswahl_umfangUnterhaltspflicht) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseUnterhaltspflichtenAuswahl_umfangUnterhaltspflicht
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' A missing file raises FileNotFoundException here, and the overload with out
            ' parameters turns it into False.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            file.Close()
            Return Deserialize(xmlString)
        Finally
            If (file IsNot Nothing) Then
                file.Dispose
            End If
            If (sr IsNot Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function

    Private Shared _serializerXml As XmlSerializer

    ''' <summary>
    ''' Serializer object for Xml
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            If (Nothing Is _serializerXml) Then
                Dim factory As New XmlSerializerFactory()
                ' This serializer maps only this class, so XML written by one of the other classes
                ' cannot be read through it.
                _serializerXml = factory.CreateSerializer(GetType(nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseUnterhaltspflichtenAuswahl_umfangUnterhaltspflicht))
            End If
            Return _serializerXml
        End Get
    End Property 
    Public Overridable Function ShouldSerializeItem() As Boolean
        ' Item is a Boolean, so once boxed it never equals Nothing. This method therefore returns
        ' True in every case, and the choice element is always written, carrying false if Item was
        ' never set.
        Return Not Object.Equals( Me.mitem, Nothing)
    End Function

    Public Overridable Function ShouldSerializeItemElementName() As Boolean
        ' Once the setter has run, this returns True whatever name is stored.
        If _shouldSerializeItemElementName Then
            Return true
        Else
            ' Without an explicit assignment, this returns True only when the field differs from
            ' ItemChoiceType10.nicht. A new object still holding nicht gives False, while
            ' assigning nicht through the property sets the flag and gives True.
            Return Me.mitemElementName <> ItemChoiceType10.nicht
        End If
    End Function
End Class

''' <summary>
''' <para>Angaben zur Erwerbstätigkeit (hier: des Schuldners). 0005020 erwerbstätig Erwerbstätig                                                                       nichtErwerbstaetig Nicht erwerbstätig                    </para>
''' </summary>
<Serializable(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseAuswahl_erwerbstaetigkeitSchuldner

    ''' <summary>
    ''' Follows the same scheme as the previous class, but with two element names, erwerbstaetig and
    ''' nichtErwerbstaetig, chosen by an ItemChoiceType11 value. This flag records that
    ''' ItemElementName was set through its property.
    ''' </summary>
    Private _shouldSerializeItemElementName As Boolean

    ''' <summary>
    ''' Set to True each time Item is assigned.
    ''' </summary>
    Private _shouldSerializeItem As Boolean

    ''' <summary>
    ''' The Boolean written as the text of the chosen element.
    ''' </summary>
    Private mitem As Boolean

    ''' <summary>
    ''' Holds which of the two element names is used for Item; during deserialization it is filled
    ''' in from the element found.
    ''' </summary>
    Private mitemElementName As ItemChoiceType11

    ''' <summary>
    ''' When writing, ItemElementName picks erwerbstaetig or nichtErwerbstaetig as the tag around
    ''' Item, so the tag carries one fact and its true or false text carries another.
    ''' Deserialization sets both from the single element found.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("erwerbstaetig"),  _
     System.Xml.Serialization.XmlElementAttribute("nichtErwerbstaetig"),  _
     System.Xml.Serialization.XmlChoiceIdentifierAttribute("ItemElementName")>  _
    Public Property Item() As Boolean
        Get
            Return Me.mitem
        End Get
        Set
            Me.mitem = Value
            Me._shouldSerializeItem = true
        End Set
    End Property

    ''' <summary>
    ''' Appears in the output only as the element name chosen for Item.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property ItemElementName() As ItemChoiceType11
        Get
            Return Me.mitemElementName
        End Get
        Set
            Me.mitemElementName = Value
            ' From here on, ShouldSerializeItemElementName returns True regardless of the stored
            ' value.
            Me._shouldSerializeItemElementName = true
        End Set
    End Property

    ''' <summary>
    ''' Serializes current nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseAuswahl_erwerbstaetigkeitSchuldner object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        Dim streamReader As StreamReader = Nothing
        Dim memoryStream As MemoryStream = Nothing
        Try
            memoryStream = New MemoryStream()
            Dim xmlWriterSettings As XmlWriterSettings = New XmlWriterSettings()
            ' A XmlWriter must be used inorder to enable a change of the IndentChars property
            xmlWriterSettings.Indent = true
            xmlWriterSettings.IndentChars = "  "
            xmlWriterSettings.NewLineOnAttributes = true
            Dim xmlWriter As XmlWriter = XmlWriter.Create(memoryStream, xmlWriterSettings)
            Dim serializer As XmlSerializer = SerializerXml
            ' Because ShouldSerializeItem always returns True, the output always holds the root
            ' element plus exactly one of the two choice elements.
            serializer.Serialize(xmlWriter, Me)
            memoryStream.Seek(0,SeekOrigin.Begin)
            streamReader = New StreamReader(memoryStream)
            Serialize = streamReader.ReadToEnd
        Finally
            If (streamReader IsNot Nothing) Then
                streamReader.Dispose
            End If
            If (memoryStream IsNot Nothing) Then
                memoryStream.Dispose
            End If
        End Try
    End Function

    ''' <summary>
    ''' Deserializes workflow markup into an nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseAuswahl_erwerbstaetigkeitSchuldner object
    ''' </summary>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseAuswahl_erwerbstaetigkeitSchuldner object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, <System.Runtime.InteropServices.OutAttribute()> ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseAuswahl_erwerbstaetigkeitSchuldner, <System.Runtime.InteropServices.OutAttribute()> ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' Failures of the inner call come back as False with the exception in the out
            ' parameter, and obj stays Nothing.
            obj = Deserialize(input)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function

    Public Shared Function Deserialize(ByVal input As String, <System.Runtime.InteropServices.OutAttribute()> ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseAuswahl_erwerbstaetigkeitSchuldner) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(ByVal input As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseAuswahl_erwerbstaetigkeitSchuldner
        Dim stringReader As StringReader = Nothing
        Try
            stringReader = New StringReader(input)
            ' On success, ItemElementName shows which of the two elements the input contained.
            Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)),nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseAuswahl_erwerbstaetigkeitSchuldner)
        Finally
            If (stringReader IsNot Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function

    Public Shared Function Deserialize(ByVal s As Stream) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseAuswahl_erwerbstaetigkeitSchuldner
        ' The serializer reads from the stream directly; the stream stays open for the caller.
        Return CType(SerializerXml.Deserialize(s),nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseAuswahl_erwerbstaetigkeitSchuldner)
    End Function

    ''' <summary>
    ''' Serializes current nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseAuswahl_erwerbstaetigkeitSchuldner object into file
    ''' </summary>
    ''' <param name="fileName">name of the file where to save nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseAuswahl_erwerbstaetigkeitSchuldner object</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, <System.Runtime.InteropServices.OutAttribute()> ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return true
        Catch e As Exception
            exception = e
            Return false
        End Try
    End Function

    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            ' The XML is fully built in memory before the target file is created or truncated.
            Dim xmlString As String = Serialize()
            Dim xmlfile As FileInfo = New FileInfo(fileName)
            streamWriter = xmlfile.CreateText()
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            If (streamWriter IsNot Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Deserializes xml markup from file into an nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseAuswahl_erwerbstaetigkeitSchuldner object
    ''' </summary>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="obj">Output nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseAuswahl_erwerbstaetigkeitSchuldner object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, <System.Runtime.InteropServices.OutAttribute()> ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseAuswahl_erwerbstaetigkeitSchuldner, <System.Runtime.InteropServices.OutAttribute()> ByRef exception As System.Exception) As Boolean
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

    Public Shared Function LoadFromFile(ByVal fileName As String, <System.Runtime.InteropServices.OutAttribute()> ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseAuswahl_erwerbstaetigkeitSchuldner) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseAuswahl_erwerbstaetigkeitSchuldner
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' The file must already exist; read-only access is enough.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            file.Close()
            ' Parsing happens after the file has been closed, through the same string overload
            ' used for direct input.
            Return Deserialize(xmlString)
        Finally
            If (file IsNot Nothing) Then
                file.Dispose
            End If
            If (sr IsNot Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function

    Private Shared _serializerXml As XmlSerializer

    ''' <summary>
    ''' Serializer object for Xml
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            If (Nothing Is _serializerXml) Then
                Dim factory As New XmlSerializerFactory()
                ' Built once for this class and reused on later calls.
                _serializerXml = factory.CreateSerializer(GetType(nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseAuswahl_erwerbstaetigkeitSchuldner))
            End If
            Return _serializerXml
        End Get
    End Property 
    Public Overridable Function ShouldSerializeItem() As Boolean
        ' Always True, as in the previous class, because a boxed Boolean never equals Nothing.
        Return Not Object.Equals( Me.mitem, Nothing)
    End Function

    Public Overridable Function ShouldSerializeItemElementName() As Boolean
        If _shouldSerializeItemElementName Then
            Return true
        Else
            ' Compares with ItemChoiceType11.erwerbstaetig: an untouched object holding that value
            ' gives False, while any other stored value, or any explicit assignment, gives True.
            Return Me.mitemElementName <> ItemChoiceType11.erwerbstaetig
        End If
    End Function
End Class
