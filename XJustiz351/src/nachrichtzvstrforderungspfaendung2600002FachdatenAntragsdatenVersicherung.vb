' Carries two Boolean flags and an optional array of strings, each mapped to its own dotted XML
' element, and converts instances to and from XML text, streams and files. As an anonymous type it
' has no schema type name of its own and is written inline inside its parent element. A new
' instance starts with both flags True, and both flags are written on every serialization. All
' conversions share the XmlSerializer that SerializerXml creates on first use. File saving and
' loading pass through Serialize and the string Deserialize, and the Boolean-returning overloads
' turn exceptions into a False result.
Imports System.Xml.Serialization
Imports System.Xml
Imports System.IO

<Serializable(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenVersicherung
    
    Private _shouldSerializeversicherung829aAbs1Nr4ZPO As Boolean
    
    Private _shouldSerializeversicherung753aSatz1ZPO As Boolean
    
    Private mversicherung753aSatz1ZPO As Boolean
    
    Private mversicherung829aAbs1Nr4ZPO As Boolean
    
    ''' <summary>
    ''' Nothing until assigned, and while it is Nothing no versicherung.weitere element is written.
    ''' </summary>
    Private mversicherungweitere() As String
    
    ''' <summary>
    ''' One serializer for this type, shared across instances and built lazily by SerializerXml.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    ''' <summary>
    ''' XmlSerializer also calls this constructor before filling an object, so a flag whose element
    ''' is absent from the input stays True rather than taking the Boolean default False.
    ''' </summary>
    Public Sub New()
        MyBase.New
        Me.mversicherung753aSatz1ZPO = true
        Me.mversicherung829aAbs1Nr4ZPO = true
    End Sub
    
    ''' <summary>
    ''' The dotted element name is not a legal VB identifier, so the attribute maps this property
    ''' onto it.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("versicherung.753aSatz1ZPO")>  _
    Public Property versicherung753aSatz1ZPO() As Boolean
        Get
            Return Me.mversicherung753aSatz1ZPO
        End Get
        Set
            Me.mversicherung753aSatz1ZPO = value
            _shouldSerializeversicherung753aSatz1ZPO = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("versicherung.829aAbs1Nr4ZPO")>  _
    Public Property versicherung829aAbs1Nr4ZPO() As Boolean
        Get
            Return Me.mversicherung829aAbs1Nr4ZPO
        End Get
        Set
            Me.mversicherung829aAbs1Nr4ZPO = value
            _shouldSerializeversicherung829aAbs1Nr4ZPO = true
        End Set
    End Property
    
    ''' <summary>
    ''' Each entry becomes its own versicherung.weitere element, so a two-entry array gives two
    ''' sibling elements, and reading collects them back in document order.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("versicherung.weitere")>  _
    Public Property versicherungweitere() As String()
        Get
            Return Me.mversicherungweitere
        End Get
        Set
            ' Stores the caller's array reference as is, so later edits to that array appear in
            ' the next Serialize.
            Me.mversicherungweitere = value
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            ' The first call, from any instance or static method, builds the serializer, and later
            ' calls reuse it.
            If _serializerXml Is Nothing = True Then
               _serializerXml =  New XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenVersicherung))
            End If
            Return _serializerXml
        End Get
    End Property
    
    Public Overridable Function ShouldSerializeversicherung753aSatz1ZPO() As Boolean
        ' Object.Equals of a boxed Boolean and Nothing is always False, so this returns True for
        ' both values and the element is emitted even when the flag is False, with false as its
        ' text content.
        Return Not [object].Equals(Me.mversicherung753aSatz1ZPO,Nothing)
    End Function
    
    Public Overridable Function ShouldSerializeversicherung829aAbs1Nr4ZPO() As Boolean
        ' The same reasoning applies here: the element is emitted whatever the flag holds.
        Return Not [object].Equals(Me.mversicherung829aAbs1Nr4ZPO,Nothing)
    End Function
    
    '''<summary>Serializes current nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenVersicherung object into an XML document</summary>
    '''<returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ms = New MemoryStream()
            Dim xws As XmlWriterSettings = New XmlWriterSettings
            xws.Indent = True
            xws.IndentChars = "  "
            xws.NewLineOnAttributes = True
            Dim xw As XmlWriter = XmlWriter.Create(ms, xws)
            
            ' Serializes current nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenVersicherung object into an XML document
            SerializerXml.Serialize(xw, Me)
            
            ' Reads the serialized XML document
            ms.Seek(0, SeekOrigin.Begin)
            ' Reading starts at the position set by the seek above, so the whole document written
            ' by the serializer comes back as one string.
            sr = New StreamReader(ms)
            Return sr.ReadToEnd()
        Finally
            ' Disposing the reader also closes the memory stream; the later Dispose on ms is
            ' permitted and covers a failure before the reader existed.
            If Not (sr) Is Nothing Then
                sr.Dispose()
            End If
            If Not (ms) Is Nothing Then
                ms.Dispose()
            End If
        End Try
    End Function
    
    '''<summary>Deserializes workflow markup into an nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenVersicherung object</summary>
    '''<param name="input">string workflow markup to deserialize</param>
    '''<param name="obj">Output nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenVersicherung object</param>
    '''<param name="exception">output Exception value if deserialize failed</param>
    '''<returns>true if this nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenVersicherung object can be deserialized</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenVersicherung, ByRef exception As Exception) As Boolean
        ' Both outputs are cleared before the attempt, so the caller never sees an object or error
        ' left over from an earlier call.
        exception = Nothing
        obj = Nothing
        Try
            obj = Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Discards the exception and keeps only the success flag, for callers that do not need the
    ''' cause.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenVersicherung) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenVersicherung
        Dim sr As StringReader = Nothing
        Try
            ' Exceptions from parsing pass straight to the caller, and the Finally block only
            ' releases the StringReader.
            sr = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)),nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenVersicherung)
        Finally
            If Not (sr) Is Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function
    
    '''<summary>Deserializes xml markup from file into an nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenVersicherung object</summary>
    '''<param name="s">Stream to read the XML document from.</param>
    '''<returns>nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenVersicherung object</returns>
    Public Shared Function Deserialize(ByVal s As Stream) As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenVersicherung
        ' There is no cleanup here: the stream stays open wherever the serializer stopped reading,
        ' and closing it is the caller's job.
        Return CType(SerializerXml.Deserialize(s),nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenVersicherung)
    End Function
    
    '''<summary>Serializes current nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenVersicherung object into file</summary>
    '''<param name="fileName">name of the file to serialize to</param>
    '''<param name="exception">output Exception value if failed</param>
    '''<returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            ' Any exception from serializing or writing is caught and returned through exception
            ' instead of being thrown.
            SaveToFile(fileName)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            ' The XML text is complete before the file is touched, so a serialization error cannot
            ' truncate an existing file.
            Dim xml As String = Serialize
            Dim info As FileInfo = New FileInfo(fileName)
            ' An existing file is overwritten from the start, and the text is UTF-8 ending with a
            ' line break from WriteLine.
            sw = info.CreateText
            sw.WriteLine(xml)
            sw.Close
        Finally
            If Not (sw) Is Nothing Then
                sw.Dispose()
            End If
        End Try
    End Sub
    
    '''<summary>Deserializes xml markup from file into an nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenVersicherung object</summary>
    '''<param name="fileName">string xml file to load and deserialize</param>
    '''<param name="obj">Output nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenVersicherung object</param>
    '''<param name="exception">output Exception value if deserialize failed</param>
    '''<returns>true if this nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenVersicherung object can be deserialized; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenVersicherung, ByRef exception As Exception) As Boolean
        ' Reset before loading, so that on False obj is Nothing and exception holds the cause.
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
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenVersicherung) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenVersicherung
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' Opens read-only and requires an existing file; a missing path throws here, and the
            ' Finally block then has nothing to dispose.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            ' Both are closed before parsing, so the file is no longer held while the XML is
            ' deserialized, and the Dispose calls below then have no further effect.
            sr.Close
            file.Close
            ' Parsing reuses the string overload, so file input and string input are handled the
            ' same way.
            Return Deserialize(xmlString)
        Finally
            If Not (file) Is Nothing Then
                file.Dispose()
            End If
            If Not (sr) Is Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function
End Class
