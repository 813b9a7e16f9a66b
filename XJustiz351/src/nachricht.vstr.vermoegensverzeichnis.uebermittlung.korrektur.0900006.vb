' Turns correction message 0900006 into XML text and back, and saves it to or loads it from a
' file. Serialize and Deserialize both use one shared XmlSerializer, created the first time it is
' needed. SaveToFile and LoadFromFile only add file I/O around Serialize and Deserialize. The
' Boolean overload of LoadFromFile turns any failure into False. The ShouldSerialize methods leave
' out the header, base data or business data when they are Nothing, and the business data class
' holds the two child elements of fachdaten.
Imports System.IO
Imports System.Xml

''' <summary>
''' Message 0900006: correction of an asset list (Vermögensverzeichnis) sent to the central
''' enforcement court, schema xjustiz_0900_vollstreckung_3_3.xsd. Same layout as 0900003: header,
''' base data and the business data part.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.xjustiz.de"),  _
 System.Xml.Serialization.XmlRootAttribute("nachricht.vstr.vermoegensverzeichnis.uebermittlung.korrektur.0900006", Namespace:="http://www.xjustiz.de", IsNullable:=false)>  _
Public Class nachrichtvstrvermoegensverzeichnisuebermittlungkorrektur0900006
    
    Private mnachrichtenkopf As TypeGDSNachrichtenkopf
    
    Private mgrunddaten As TypeGDSGrunddaten
    
    Private mfachdaten As nachrichtvstrvermoegensverzeichnisuebermittlungkorrektur0900006Fachdaten
    
    ''' <summary>
    ''' Written as the xsi:schemaLocation attribute on the root. The default pairs the XJustiz
    ''' namespace with the schema file. After Deserialize it holds the value from the input if the
    ''' input has that attribute.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute("schemaLocation", Namespace:="http://www.w3.org/2001/XMLSchema-instance")>  _
    Public SchemaLocation As String = "http://www.xjustiz.de xjustiz_0900_vollstreckung_3_3.xsd"
    
    ''' <summary>
    ''' Holds one serializer for all instances. It is filled only through SerializerXml, so read it
    ''' through that property.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer
    
    Public Property nachrichtenkopf() As TypeGDSNachrichtenkopf
        Get
            Return Me.mnachrichtenkopf
        End Get
        Set
            Me.mnachrichtenkopf = value
        End Set
    End Property
    
    Public Property grunddaten() As TypeGDSGrunddaten
        Get
            Return Me.mgrunddaten
        End Get
        Set
            Me.mgrunddaten = value
        End Set
    End Property
    
    Public Property fachdaten() As nachrichtvstrvermoegensverzeichnisuebermittlungkorrektur0900006Fachdaten
        Get
            Return Me.mfachdaten
        End Get
        Set
            Me.mfachdaten = value
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            ' Builds the serializer on first access and reuses it afterwards, so its setup cost is
            ' paid once per process.
            If (nachrichtvstrvermoegensverzeichnisuebermittlungkorrektur0900006._serializerXml Is Nothing) Then
                nachrichtvstrvermoegensverzeichnisuebermittlungkorrektur0900006._serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(nachrichtvstrvermoegensverzeichnisuebermittlungkorrektur0900006))
            End If
            Return nachrichtvstrvermoegensverzeichnisuebermittlungkorrektur0900006._serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' XmlSerializer calls a method named ShouldSerialize plus the property name. When it returns
    ''' False, the element is left out, so a header that is Nothing is omitted rather than written
    ''' as an empty element.
    ''' </summary>
    Public Overridable Function ShouldSerializenachrichtenkopf() As Boolean
        Return Not Object.Equals(Me.mnachrichtenkopf, Nothing)
    End Function
    
    Public Overridable Function ShouldSerializegrunddaten() As Boolean
        Return Not Object.Equals(Me.mgrunddaten, Nothing)
    End Function
    
    Public Overridable Function ShouldSerializefachdaten() As Boolean
        Return Not Object.Equals(Me.mfachdaten, Nothing)
    End Function
    
    ''' <summary>
    ''' Writes the XML into memory with two-space indentation and each attribute on its own line,
    ''' then reads that memory back as a string, which is the result.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim reader As StreamReader = Nothing
        Dim stream As MemoryStream = Nothing
        Try 
            stream = New MemoryStream()
            Dim settings As XmlWriterSettings = New XmlWriterSettings()
            settings.Indent = true
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = true
            Dim writer As XmlWriter = XmlWriter.Create(stream, settings)
            nachrichtvstrvermoegensverzeichnisuebermittlungkorrektur0900006.SerializerXml.Serialize(writer, Me)
            ' The write leaves the stream position at the end. Rewinding to 0 lets ReadToEnd
            ' return the XML; without it the result would be an empty string.
            stream.Seek(0,SeekOrigin.Begin)
            reader = New StreamReader(stream)
            Serialize = reader.ReadToEnd
        Finally
            If (Not (reader) Is Nothing) Then
                reader.Dispose
            End If
            If (Not (stream) Is Nothing) Then
                stream.Dispose
            End If
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As nachrichtvstrvermoegensverzeichnisuebermittlungkorrektur0900006
        Dim reader As StringReader = Nothing
        Try 
            reader = New StringReader(input)
            Deserialize = CType(nachrichtvstrvermoegensverzeichnisuebermittlungkorrektur0900006.SerializerXml.Deserialize(XmlReader.Create(reader)),nachrichtvstrvermoegensverzeichnisuebermittlungkorrektur0900006)
        Finally
            If (Not (reader) Is Nothing) Then
                reader.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Creates the file or overwrites an existing one. The XML is written followed by one line
    ''' break. The Finally block still disposes the writer if WriteLine throws.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim writer As StreamWriter = Nothing
        Try 
            Dim xml As String = Me.Serialize
            Dim file As FileInfo = New FileInfo(fileName)
            writer = file.CreateText
            writer.WriteLine(xml)
            writer.Close
        Finally
            If (Not (writer) Is Nothing) Then
                writer.Dispose
            End If
        End Try
    End Sub
    
    Public Shared Function LoadFromFile(ByVal fileName As String,ByRef obj As nachrichtvstrvermoegensverzeichnisuebermittlungkorrektur0900006) As Boolean
        ' Set to Nothing first, so the caller gets Nothing whenever loading fails.
        obj = Nothing
        Try 
            obj = nachrichtvstrvermoegensverzeichnisuebermittlungkorrektur0900006.LoadFromFile(fileName)
            LoadFromFile = true
        Catch ex As Exception
            ' Every exception, whether from a missing file, a read error or invalid XML, ends up
            ' here as False, and its details are dropped.
            LoadFromFile = false
        End Try
    End Function
    
    ''' <summary>
    ''' Reads the whole file as text and closes it before parsing, so the file is not held open
    ''' while Deserialize runs. A missing file or invalid XML throws to the caller.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtvstrvermoegensverzeichnisuebermittlungkorrektur0900006
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xml As String = sr.ReadToEnd()
            sr.Close()
            file.Close()
            LoadFromFile = nachrichtvstrvermoegensverzeichnisuebermittlungkorrektur0900006.Deserialize(xml)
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

''' <summary>
''' Business data of message 0900006: the corrected asset list and the additional party data.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.xjustiz.de")>  _
Public Class nachrichtvstrvermoegensverzeichnisuebermittlungkorrektur0900006Fachdaten
    
    Private muebermittlungvermoegensverzeichnis As TypeVSTRUebermittlungVermoegensverzeichnis
    
    Private mbeteiligterzusatz As TypeVSTRBeteiligterZusatz
    
    ''' <summary>
    ''' The XML element name keeps the dot from the schema, while the property name drops it.
    ''' Renaming the attribute text changes the XML that is produced and accepted.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("uebermittlung.vermoegensverzeichnis")>  _
    Public Property uebermittlungvermoegensverzeichnis() As TypeVSTRUebermittlungVermoegensverzeichnis
        Get
            Return Me.muebermittlungvermoegensverzeichnis
        End Get
        Set
            Me.muebermittlungvermoegensverzeichnis = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("beteiligter.zusatz")>  _
    Public Property beteiligterzusatz() As TypeVSTRBeteiligterZusatz
        Get
            Return Me.mbeteiligterzusatz
        End Get
        Set
            Me.mbeteiligterzusatz = value
        End Set
    End Property
End Class
