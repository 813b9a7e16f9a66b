' Holds one Boolean whose XML element name is one of three alternatives, chosen by the enum value
' in ItemElementName, and converts instances to and from XML text, streams and files. Every
' conversion uses the single XmlSerializer that SerializerXml builds on first use. SaveToFile
' serializes to a string and writes it out, and LoadFromFile reads the whole file into a string
' and parses it with Deserialize. The overloads returning Boolean wrap the throwing ones, so
' callers get False plus the caught exception instead of an exception. ItemElementName should
' match Item before Serialize; after Deserialize it names the element that was read.
Imports System.Xml.Serialization
Imports System.Xml
Imports System.IO

<Serializable(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Type.ZVSTR.ElektronischUebermittelteAntraege", [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeZVSTRElektronischUebermittelteAntraege
    
    ''' <summary>
    ''' Set only by the ItemElementName setter and read by ShouldSerializeItemElementName.
    ''' </summary>
    Private _shouldSerializeItemElementName As Boolean
    
    Private _shouldSerializeItem As Boolean
    
    Private mitem As Boolean
    
    ''' <summary>
    ''' Starts at the enum member whose underlying value is 0 until it is assigned or filled by
    ''' deserialization.
    ''' </summary>
    Private mitemElementName As ItemChoiceType5
    
    ''' <summary>
    ''' Shared by all instances and static methods, and created lazily by SerializerXml.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    ''' <summary>
    ''' The choice identifier links this Boolean to ItemElementName: when writing, the serializer
    ''' takes the element name from that enum value, and when reading it stores there which of the
    ''' three names it met.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("beigefuegtAbschriftVollstreckungsbescheid"),  _
     System.Xml.Serialization.XmlElementAttribute("uebersendungAusfertigung.gleichzeitig"),  _
     System.Xml.Serialization.XmlElementAttribute("uebersendungAusfertigung.nachMitteilungAktenzeichen"),  _
     System.Xml.Serialization.XmlChoiceIdentifierAttribute("ItemElementName")>  _
    Public Property Item() As Boolean
        Get
            Return Me.mitem
        End Get
        Set
            Me.mitem = value
            _shouldSerializeItem = true
        End Set
    End Property
    
    ''' <summary>
    ''' Not written as XML itself; it only selects the element name of Item.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property ItemElementName() As ItemChoiceType5
        Get
            Return Me.mitemElementName
        End Get
        Set
            Me.mitemElementName = value
            _shouldSerializeItemElementName = True
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            ' Built on first access, so the cost of generating the serializer is paid only once
            ' XML is actually read or written.
            If _serializerXml Is Nothing = True Then
               _serializerXml =  New XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRElektronischUebermittelteAntraege))
            End If
            Return _serializerXml
        End Get
    End Property
    
    Public Overridable Function ShouldSerializeItem() As Boolean
        ' A boxed Boolean is never a null reference, so this is True whether Item holds True or
        ' False, and Item is written in every case.
        Return Not [object].Equals(Me.mitem,Nothing)
    End Function
    
    Public Overridable Function ShouldSerializeItemElementName() As Boolean
        ' An untouched instance holds 0 and returns False; assigning any value, even the zero
        ' member, returns True, as does holding a nonzero member.
        If _shouldSerializeItemElementName = True Then
            Return True
        Else
            Return CType(Me.mitemElementName,Integer) <> 0
        End If
    End Function
    
    '''<summary>Serializes current TypeZVSTRElektronischUebermittelteAntraege object into an XML document</summary>
    '''<returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ms = New MemoryStream()
            Dim xws As XmlWriterSettings = New XmlWriterSettings
            xws.Indent = True
            xws.IndentChars = "  "
            ' Two-space indentation and one attribute per line make the result multi-line text.
            xws.NewLineOnAttributes = True
            Dim xw As XmlWriter = XmlWriter.Create(ms, xws)
            
            ' Serializes current TypeZVSTRElektronischUebermittelteAntraege object into an XML document
            SerializerXml.Serialize(xw, Me)
            
            ' Reads the serialized XML document
            ms.Seek(0, SeekOrigin.Begin)
            ' The seek above moves back to the start of what the writer produced; without it
            ' ReadToEnd would return an empty string.
            sr = New StreamReader(ms)
            Return sr.ReadToEnd()
        Finally
            If Not (sr) Is Nothing Then
                sr.Dispose()
            End If
            If Not (ms) Is Nothing Then
                ms.Dispose()
            End If
        End Try
    End Function
    
    '''<summary>Deserializes workflow markup into an TypeZVSTRElektronischUebermittelteAntraege object</summary>
    '''<param name="input">string workflow markup to deserialize</param>
    '''<param name="obj">Output TypeZVSTRElektronischUebermittelteAntraege object</param>
    '''<param name="exception">output Exception value if deserialize failed</param>
    '''<returns>true if this TypeZVSTRElektronischUebermittelteAntraege object can be deserialized</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRElektronischUebermittelteAntraege, ByRef exception As Exception) As Boolean
        ' Outputs are cleared first, so a failure leaves obj as Nothing with the error in
        ' exception, and a success leaves exception as Nothing.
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
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRElektronischUebermittelteAntraege) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As TypeZVSTRElektronischUebermittelteAntraege
        Dim sr As StringReader = Nothing
        Try
            ' A null input makes the StringReader constructor throw; unreadable or mismatched XML
            ' throws from XmlSerializer.Deserialize, and either exception reaches the caller.
            sr = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)),TypeZVSTRElektronischUebermittelteAntraege)
        Finally
            If Not (sr) Is Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function
    
    '''<summary>Deserializes xml markup from file into an TypeZVSTRElektronischUebermittelteAntraege object</summary>
    '''<param name="s">Stream to read the XML document from.</param>
    '''<returns>TypeZVSTRElektronischUebermittelteAntraege object</returns>
    Public Shared Function Deserialize(ByVal s As Stream) As TypeZVSTRElektronischUebermittelteAntraege
        ' Reads from the stream's current position and neither rewinds nor disposes it, so the
        ' caller keeps ownership of the stream.
        Return CType(SerializerXml.Deserialize(s),TypeZVSTRElektronischUebermittelteAntraege)
    End Function
    
    '''<summary>Serializes current TypeZVSTRElektronischUebermittelteAntraege object into file</summary>
    '''<param name="fileName">name of the file to serialize to</param>
    '''<param name="exception">output Exception value if failed</param>
    '''<returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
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
            ' Serializing before opening the file means a serialization error leaves any existing
            ' file untouched.
            Dim xml As String = Serialize
            Dim info As FileInfo = New FileInfo(fileName)
            ' CreateText creates the file or truncates an existing one and writes UTF-8; WriteLine
            ' adds a line break after the XML.
            sw = info.CreateText
            sw.WriteLine(xml)
            sw.Close
        Finally
            If Not (sw) Is Nothing Then
                sw.Dispose()
            End If
        End Try
    End Sub
    
    '''<summary>Deserializes xml markup from file into an TypeZVSTRElektronischUebermittelteAntraege object</summary>
    '''<param name="fileName">string xml file to load and deserialize</param>
    '''<param name="obj">Output TypeZVSTRElektronischUebermittelteAntraege object</param>
    '''<param name="exception">output Exception value if deserialize failed</param>
    '''<returns>true if this TypeZVSTRElektronischUebermittelteAntraege object can be deserialized; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRElektronischUebermittelteAntraege, ByRef exception As Exception) As Boolean
        ' Outputs are reset first, so a missing file or bad XML yields False, obj Nothing and the
        ' caught exception.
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
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRElektronischUebermittelteAntraege) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeZVSTRElektronischUebermittelteAntraege
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' FileMode.Open throws if the file does not exist, before any reader is made.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            ' Closing both before parsing releases the file during deserialization; the Dispose
            ' calls in Finally then have no further effect and release the objects only when
            ' reading throws.
            sr.Close
            file.Close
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
