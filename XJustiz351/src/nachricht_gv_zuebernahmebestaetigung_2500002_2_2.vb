' Maps parts of an XJustiz message to and from XML with XmlSerializer. Each of the four classes
' holds element values in properties, and ShouldSerialize methods decide which of those elements
' are written. Each class also has its own serializer, created on first use, and the same set of
' helpers: Serialize turns the object into an indented XML string, SaveToFile writes that string
' to a file, and LoadFromFile reads a file back through Deserialize. The Boolean overloads turn
' any exception into a False result plus an out parameter. TypeGVZSonderakte holds a
' TypeGVZForderung in forderung, which is written as a nested element inside the Sonderakte XML.
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

''' <summary>
''' Holds the three dr.* values as text. AnonymousType:=true means this class has no named schema
''' type of its own. Its elements use the namespace given on the attribute.
''' </summary>
<System.SerializableAttribute()> _
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")> _
Public Class nachrichtgvzuebernahmebestaetigung2500002UebernahmebestaetigungAzabgebenderGV
    
    ''' <summary>
    ''' Backing field for drnummer. It stays Nothing until the property is assigned, and then
    ''' ShouldSerializedrnummer leaves the element out.
    ''' </summary>
    Private mdrnummer As String
    
    Private mdrjahrgang As String
    
    Private mdrregister As String
    
    ''' <summary>
    ''' One serializer shared by all instances of this class. It is filled in on the first read of
    ''' SerializerXml, not when the type loads.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("dr.nummer", DataType:="integer")> _
    Public Property drnummer() As String
        Get
            ' The element is dr.nummer with schema type integer, but the value is kept as a
            ' String. This class does no numeric conversion or range check on it.
            Return Me.mdrnummer
        End Get
        Set
            Me.mdrnummer = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("dr.jahrgang", DataType:="integer")> _
    Public Property drjahrgang() As String
        Get
            ' Like dr.nummer, dr.jahrgang is marked integer in the schema but is stored and
            ' returned as plain text.
            Return Me.mdrjahrgang
        End Get
        Set
            Me.mdrjahrgang = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("dr.register")> _
    Public Property drregister() As String
        Get
            ' dr.register has no DataType here, so it is written as an ordinary string element.
            ' TypeGVZSonderakte marks the same element as integer.
            Return Me.mdrregister
        End Get
        Set
            Me.mdrregister = value
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            ' Created lazily by the first caller. Later Serialize and Deserialize calls on this
            ' class reuse the same instance instead of building a new one each time.
            If _serializerXml Is Nothing Then _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(nachrichtgvzuebernahmebestaetigung2500002UebernahmebestaetigungAzabgebenderGV))
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' XmlSerializer finds ShouldSerialize plus the property name by convention and calls it before
    ''' writing the element. Nothing and "" both return False, so drnummer = "" produces no
    ''' dr.nummer element rather than an empty one.
    ''' </summary>
    Public Overridable Function ShouldSerializedrnummer() As Boolean
        Return Not String.IsNullOrEmpty(Me.drnummer)
    End Function
    
    Public Overridable Function ShouldSerializedrjahrgang() As Boolean
        Return Not String.IsNullOrEmpty(Me.drjahrgang)
    End Function
    
    Public Overridable Function ShouldSerializedrregister() As Boolean
        Return Not String.IsNullOrEmpty(Me.drregister)
    End Function
    
    ''' <summary>
    ''' Writes the XML into a MemoryStream, rewinds it and reads it back as a String, so the caller
    ''' gets text without touching any stream.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim reader As StreamReader = Nothing
        Dim stream As MemoryStream = Nothing
        Try
            stream = New MemoryStream
            
            Dim settings As XmlWriterSettings = New XmlWriterSettings
            ' Two-space indentation, and each attribute, such as the namespace declarations on the
            ' root, goes on its own line. This only changes layout, not content.
            settings.Indent = true
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = true
            
            Dim writer As XmlWriter = XmlWriter.Create(stream, settings)
            SerializerXml.Serialize(writer, Me)
            ' Writing leaves the stream position at the end. Without rewinding, ReadToEnd would
            ' return an empty string.
            stream.Seek(0, SeekOrigin.Begin)
            reader = New StreamReader(stream)
            Return reader.ReadToEnd
        Finally
            ' Disposal runs whether the serializer succeeded or threw. The reader is disposed
            ' before the stream it wraps.
            If (Not (reader) Is Nothing) Then
                reader.Dispose
            End If
            If (Not (stream) Is Nothing) Then
                stream.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Try-style wrapper. It returns True with obj set, or False with obj = Nothing and exception
    ''' holding the cause, for example malformed XML or a null input.
    ''' </summary>
    Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As nachrichtgvzuebernahmebestaetigung2500002UebernahmebestaetigungAzabgebenderGV, ByRef exception As Global.System.Exception) As Boolean
        exception = Nothing
        ' Outputs are reset first, so a caller never sees a stale object or exception from an
        ' earlier call after a failure.
        obj = Nothing
        Try
            obj = nachrichtgvzuebernahmebestaetigung2500002UebernahmebestaetigungAzabgebenderGV.Deserialize(input)
            Return true
        Catch ex As Global.System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Same as the three-argument overload, but the exception is dropped and only the True or False
    ''' result tells the caller about failure.
    ''' </summary>
    Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As nachrichtgvzuebernahmebestaetigung2500002UebernahmebestaetigungAzabgebenderGV) As Boolean
        Dim exception As System.Exception = Nothing
        Return nachrichtgvzuebernahmebestaetigung2500002UebernahmebestaetigungAzabgebenderGV.Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Parses a complete XML document from a string. Errors from the serializer are thrown to the
    ''' caller, and a null input throws from the StringReader constructor.
    ''' </summary>
    Public Shared Overloads Function Deserialize(ByVal input As String) As nachrichtgvzuebernahmebestaetigung2500002UebernahmebestaetigungAzabgebenderGV
        Dim stream As StringReader = Nothing
        Try
            stream = New StringReader(input)
            ' The root element must match this type's XML mapping, or the serializer throws
            ' instead of returning Nothing.
            Return CType(SerializerXml.Deserialize(XmlReader.Create(stream)),nachrichtgvzuebernahmebestaetigung2500002UebernahmebestaetigungAzabgebenderGV)
        Finally
            If (Not (stream) Is Nothing) Then
                stream.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Reads from the stream's current position. The caller keeps ownership of the stream, and it
    ''' is not closed here.
    ''' </summary>
    Public Shared Overloads Function Deserialize(ByVal s As Stream) As nachrichtgvzuebernahmebestaetigung2500002UebernahmebestaetigungAzabgebenderGV
        Return CType(SerializerXml.Deserialize(s),nachrichtgvzuebernahmebestaetigung2500002UebernahmebestaetigungAzabgebenderGV)
    End Function
    
    ''' <summary>
    ''' Try-style save. Any I/O or serialization exception is caught and returned through exception
    ''' together with False.
    ''' </summary>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Global.System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return true
        Catch e As Global.System.Exception
            exception = e
            Return false
        End Try
    End Function
    
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            ' The XML is built before the file is opened, so a failure in Serialize leaves an
            ' existing file untouched.
            Dim xmlString As String = Serialize
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            ' CreateText creates the file, or overwrites an existing one, and opens it for text
            ' writing.
            streamWriter = xmlFile.CreateText
            ' WriteLine adds a line break after the XML, so the saved file is one newline longer
            ' than Serialize's result.
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' Try-style load. On any failure, such as a missing file or invalid XML, obj stays Nothing and
    ''' the cause goes into exception.
    ''' </summary>
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtgvzuebernahmebestaetigung2500002UebernahmebestaetigungAzabgebenderGV, ByRef exception As Global.System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = nachrichtgvzuebernahmebestaetigung2500002UebernahmebestaetigungAzabgebenderGV.LoadFromFile(fileName)
            Return true
        Catch ex As Global.System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtgvzuebernahmebestaetigung2500002UebernahmebestaetigungAzabgebenderGV) As Boolean
        Dim exception As System.Exception = Nothing
        Return nachrichtgvzuebernahmebestaetigung2500002UebernahmebestaetigungAzabgebenderGV.LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String) As nachrichtgvzuebernahmebestaetigung2500002UebernahmebestaetigungAzabgebenderGV
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' FileMode.Open requires the file to exist. A missing path throws here, before
            ' anything is parsed.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            ' The whole file is read and closed before parsing, so the file handle is released
            ' even while Deserialize runs. The Finally disposals then only cover paths where an
            ' exception came first.
            sr.Close
            file.Close
            
            ' Parsing goes through the string overload, so parse errors come from there and reach
            ' the caller unwrapped.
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

'''<remarks/>
<System.SerializableAttribute()> _
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")> _
Public Class nachrichtgvzuebernahmebestaetigung2500002UebernahmebestaetigungAzuebernehmenderGV
    
    ''' <summary>
    ''' Same fields, XML mapping and helpers as the preceding class, only for a different anonymous
    ''' type. A change to one of the two usually has to be mirrored in the other.
    ''' </summary>
    Private mdrnummer As String
    
    Private mdrjahrgang As String
    
    Private mdrregister As String
    
    ''' <summary>
    ''' This class has its own serializer cache, separate from the preceding class's, because each
    ''' class builds a serializer for its own type.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("dr.nummer", DataType:="integer")> _
    Public Property drnummer() As String
        Get
            Return Me.mdrnummer
        End Get
        Set
            Me.mdrnummer = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("dr.jahrgang", DataType:="integer")> _
    Public Property drjahrgang() As String
        Get
            Return Me.mdrjahrgang
        End Get
        Set
            Me.mdrjahrgang = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("dr.register")> _
    Public Property drregister() As String
        Get
            Return Me.mdrregister
        End Get
        Set
            Me.mdrregister = value
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            ' Created on first access, then reused by every Serialize and Deserialize call of this
            ' class.
            If _serializerXml Is Nothing Then _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(nachrichtgvzuebernahmebestaetigung2500002UebernahmebestaetigungAzuebernehmenderGV))
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Returns False for Nothing or "", so a blank dr.nummer is omitted instead of being written as
    ''' an empty element.
    ''' </summary>
    Public Overridable Function ShouldSerializedrnummer() As Boolean
        Return Not String.IsNullOrEmpty(Me.drnummer)
    End Function
    
    Public Overridable Function ShouldSerializedrjahrgang() As Boolean
        Return Not String.IsNullOrEmpty(Me.drjahrgang)
    End Function
    
    Public Overridable Function ShouldSerializedrregister() As Boolean
        Return Not String.IsNullOrEmpty(Me.drregister)
    End Function
    
    ''' <summary>
    ''' Same steps as the other Serialize methods: write to memory, rewind, read back as text.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim reader As StreamReader = Nothing
        Dim stream As MemoryStream = Nothing
        Try
            stream = New MemoryStream
            
            Dim settings As XmlWriterSettings = New XmlWriterSettings
            settings.Indent = true
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = true
            
            Dim writer As XmlWriter = XmlWriter.Create(stream, settings)
            SerializerXml.Serialize(writer, Me)
            ' The rewind is needed, or ReadToEnd starts at the end and returns "".
            stream.Seek(0, SeekOrigin.Begin)
            reader = New StreamReader(stream)
            Return reader.ReadToEnd
        Finally
            If (Not (reader) Is Nothing) Then
                reader.Dispose
            End If
            If (Not (stream) Is Nothing) Then
                stream.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Returns False and puts the exception in the out parameter instead of throwing. obj is
    ''' Nothing on failure.
    ''' </summary>
    Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As nachrichtgvzuebernahmebestaetigung2500002UebernahmebestaetigungAzuebernehmenderGV, ByRef exception As Global.System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = nachrichtgvzuebernahmebestaetigung2500002UebernahmebestaetigungAzuebernehmenderGV.Deserialize(input)
            Return true
        Catch ex As Global.System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As nachrichtgvzuebernahmebestaetigung2500002UebernahmebestaetigungAzuebernehmenderGV) As Boolean
        Dim exception As System.Exception = Nothing
        Return nachrichtgvzuebernahmebestaetigung2500002UebernahmebestaetigungAzuebernehmenderGV.Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' A null or malformed input throws from here to the caller.
    ''' </summary>
    Public Shared Overloads Function Deserialize(ByVal input As String) As nachrichtgvzuebernahmebestaetigung2500002UebernahmebestaetigungAzuebernehmenderGV
        Dim stream As StringReader = Nothing
        Try
            stream = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(stream)),nachrichtgvzuebernahmebestaetigung2500002UebernahmebestaetigungAzuebernehmenderGV)
        Finally
            If (Not (stream) Is Nothing) Then
                stream.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' The stream is read from its current position and left open.
    ''' </summary>
    Public Shared Overloads Function Deserialize(ByVal s As Stream) As nachrichtgvzuebernahmebestaetigung2500002UebernahmebestaetigungAzuebernehmenderGV
        Return CType(SerializerXml.Deserialize(s),nachrichtgvzuebernahmebestaetigung2500002UebernahmebestaetigungAzuebernehmenderGV)
    End Function
    
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Global.System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return true
        Catch e As Global.System.Exception
            exception = e
            Return false
        End Try
    End Function
    
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            ' Serializing first means a failure here does not create or overwrite the target file.
            Dim xmlString As String = Serialize
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            streamWriter = xmlFile.CreateText
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtgvzuebernahmebestaetigung2500002UebernahmebestaetigungAzuebernehmenderGV, ByRef exception As Global.System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = nachrichtgvzuebernahmebestaetigung2500002UebernahmebestaetigungAzuebernehmenderGV.LoadFromFile(fileName)
            Return true
        Catch ex As Global.System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtgvzuebernahmebestaetigung2500002UebernahmebestaetigungAzuebernehmenderGV) As Boolean
        Dim exception As System.Exception = Nothing
        Return nachrichtgvzuebernahmebestaetigung2500002UebernahmebestaetigungAzuebernehmenderGV.LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String) As nachrichtgvzuebernahmebestaetigung2500002UebernahmebestaetigungAzuebernehmenderGV
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' Throws if the file does not exist, because FileMode.Open does not create it.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            
            ' The file is already closed at this point, so parse errors do not hold a file handle
            ' open.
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

'''<remarks/>
<System.SerializableAttribute()> _
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute(TypeName:="Type.GVZ.Sonderakte", [Namespace]:="http://www.xjustiz.de")> _
Public Class TypeGVZSonderakte
    
    ''' <summary>
    ''' Tracks whether eingangsdatum was assigned. A Date can never be Nothing, so without this flag
    ''' an unset date could not be told apart from a real value.
    ''' </summary>
    Private _shouldSerializeeingangsdatum As Boolean
    
    Private mdrnummer As String
    
    Private mdrjahrgang As String
    
    Private mdrregister As String
    
    ''' <summary>
    ''' Until assigned, this holds the Date default. It is kept out of the XML because the flag
    ''' stays False.
    ''' </summary>
    Private meingangsdatum As Date
    
    Private mbemerkung As String
    
    ''' <summary>
    ''' Written as one wrapper element auftrag with an auftragsart child for each array entry.
    ''' Nothing entries are not allowed as children because IsNullable is False.
    ''' </summary>
    Private mauftrag() As TypeGVZSonderakteAuftragsart
    
    ''' <summary>
    ''' Written as repeated ref.rollennummer elements directly in the parent, with no wrapper
    ''' element.
    ''' </summary>
    Private mrefrollennummer() As TypeGDSRefRollennummer
    
    Private mschuldtitel() As TypeGVZSchuldtitel
    
    ''' <summary>
    ''' Nested TypeGVZForderung. Its own ShouldSerialize rules apply to its content when it is
    ''' written as part of this type.
    ''' </summary>
    Private mforderung As TypeGVZForderung
    
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("dr.nummer", DataType:="integer")> _
    Public Property drnummer() As String
        Get
            Return Me.mdrnummer
        End Get
        Set
            Me.mdrnummer = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("dr.jahrgang", DataType:="integer")> _
    Public Property drjahrgang() As String
        Get
            Return Me.mdrjahrgang
        End Get
        Set
            Me.mdrjahrgang = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("dr.register", DataType:="integer")> _
    Public Property drregister() As String
        Get
            ' Unlike the two preceding classes, dr.register is marked with schema type integer
            ' here, but it is still stored as text.
            Return Me.mdrregister
        End Get
        Set
            Me.mdrregister = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")> _
    Public Property eingangsdatum() As Date
        Get
            ' The element name is eingangsdatum with schema type date, so only the date part is
            ' written, without a time.
            Return Me.meingangsdatum
        End Get
        Set
            Me.meingangsdatum = value
            ' Any assignment raises the flag, including the serializer's assignment while reading.
            ' A loaded date is therefore written back out, and setting the Date default explicitly
            ' also writes it.
            Me._shouldSerializeeingangsdatum = true
        End Set
    End Property
    
    '''<remarks/>
    Public Property bemerkung() As String
        Get
            Return Me.mbemerkung
        End Get
        Set
            Me.mbemerkung = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("auftragsart", IsNullable:=false)> _
    Public Property auftrag() As TypeGVZSonderakteAuftragsart()
        Get
            ' The array and its wrapper are omitted when the property is Nothing.
            Return Me.mauftrag
        End Get
        Set
            Me.mauftrag = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("ref.rollennummer")> _
    Public Property refrollennummer() As TypeGDSRefRollennummer()
        Get
            Return Me.mrefrollennummer
        End Get
        Set
            ' Each array entry becomes one ref.rollennummer element, in array order.
            Me.mrefrollennummer = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("schuldtitel")> _
    Public Property schuldtitel() As TypeGVZSchuldtitel()
        Get
            Return Me.mschuldtitel
        End Get
        Set
            ' Each entry becomes one schuldtitel element. If the array is Nothing, no schuldtitel
            ' element is written.
            Me.mschuldtitel = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property forderung() As TypeGVZForderung
        Get
            Return Me.mforderung
        End Get
        Set
            Me.mforderung = value
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            ' Created once for this class on first use. Serialize and Deserialize of
            ' TypeGVZSonderakte share it.
            If _serializerXml Is Nothing Then _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(TypeGVZSonderakte))
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Example: a new object whose eingangsdatum was never set returns False, so the element is
    ''' missing rather than showing the default date.
    ''' </summary>
    Public Overridable Function ShouldSerializeeingangsdatum() As Boolean
        Return Me._shouldSerializeeingangsdatum
    End Function
    
    Public Overridable Function ShouldSerializeforderung() As Boolean
        ' Compares the reference with Nothing, so forderung is written whenever an object is
        ' assigned, even one whose own elements are all left out.
        Return Not Object.Equals(Me.mforderung, Nothing)
    End Function
    
    Public Overridable Function ShouldSerializedrnummer() As Boolean
        Return Not String.IsNullOrEmpty(Me.drnummer)
    End Function
    
    Public Overridable Function ShouldSerializedrjahrgang() As Boolean
        Return Not String.IsNullOrEmpty(Me.drjahrgang)
    End Function
    
    Public Overridable Function ShouldSerializedrregister() As Boolean
        Return Not String.IsNullOrEmpty(Me.drregister)
    End Function
    
    Public Overridable Function ShouldSerializebemerkung() As Boolean
        ' Applies the same null-or-empty rule to bemerkung as to the dr.* strings: "" is omitted.
        Return Not String.IsNullOrEmpty(Me.bemerkung)
    End Function
    
    ''' <summary>
    ''' The whole Sonderakte, including nested forderung and array content, goes into one indented
    ''' XML string.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim reader As StreamReader = Nothing
        Dim stream As MemoryStream = Nothing
        Try
            stream = New MemoryStream
            
            Dim settings As XmlWriterSettings = New XmlWriterSettings
            settings.Indent = true
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = true
            
            Dim writer As XmlWriter = XmlWriter.Create(stream, settings)
            SerializerXml.Serialize(writer, Me)
            ' Rewinds before reading, or the returned string would be empty.
            stream.Seek(0, SeekOrigin.Begin)
            reader = New StreamReader(stream)
            Return reader.ReadToEnd
        Finally
            If (Not (reader) Is Nothing) Then
                reader.Dispose
            End If
            If (Not (stream) Is Nothing) Then
                stream.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' The outputs are reset before parsing, so a failed call returns False with obj = Nothing.
    ''' </summary>
    Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As TypeGVZSonderakte, ByRef exception As Global.System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = TypeGVZSonderakte.Deserialize(input)
            Return true
        Catch ex As Global.System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As TypeGVZSonderakte) As Boolean
        Dim exception As System.Exception = Nothing
        Return TypeGVZSonderakte.Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' The root element must match the Type.GVZ.Sonderakte mapping, or the serializer throws.
    ''' </summary>
    Public Shared Overloads Function Deserialize(ByVal input As String) As TypeGVZSonderakte
        Dim stream As StringReader = Nothing
        Try
            stream = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(stream)),TypeGVZSonderakte)
        Finally
            If (Not (stream) Is Nothing) Then
                stream.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' The caller owns the stream. It is read from its current position and not closed.
    ''' </summary>
    Public Shared Overloads Function Deserialize(ByVal s As Stream) As TypeGVZSonderakte
        Return CType(SerializerXml.Deserialize(s),TypeGVZSonderakte)
    End Function
    
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Global.System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return true
        Catch e As Global.System.Exception
            exception = e
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Serializes before opening the file, so a serialization error leaves any existing file
    ''' unchanged.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            streamWriter = xmlFile.CreateText
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGVZSonderakte, ByRef exception As Global.System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = TypeGVZSonderakte.LoadFromFile(fileName)
            Return true
        Catch ex As Global.System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGVZSonderakte) As Boolean
        Dim exception As System.Exception = Nothing
        Return TypeGVZSonderakte.LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String) As TypeGVZSonderakte
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' Opens the file read-only and throws if it is missing.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            
            ' Parsing happens after the file is closed, through the string overload.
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

'''<remarks/>
<System.SerializableAttribute()> _
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute(TypeName:="Type.GVZ.Forderung", [Namespace]:="http://www.xjustiz.de")> _
Public Class TypeGVZForderung
    
    ''' <summary>
    ''' Set by the verrechnungsart setter. It separates an assigned value from the untouched enum
    ''' default, which the serializer would otherwise not see.
    ''' </summary>
    Private _shouldSerializeverrechnungsart As Boolean
    
    Private mverrechnungsart As TypeGVZForderungVerrechnungsart
    
    ''' <summary>
    ''' Written as repeated buchung elements with no wrapper. Nothing writes none of them.
    ''' </summary>
    Private mbuchung() As TypeGVZForderungBuchung
    
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    '''<remarks/>
    Public Property verrechnungsart() As TypeGVZForderungVerrechnungsart
        Get
            Return Me.mverrechnungsart
        End Get
        Set
            Me.mverrechnungsart = value
            ' Raising the flag here makes ShouldSerializeverrechnungsart return True for any value
            ' assigned through the property.
            Me._shouldSerializeverrechnungsart = true
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("buchung")> _
    Public Property buchung() As TypeGVZForderungBuchung()
        Get
            ' Array order is kept, so entries are written and read back in the same sequence.
            Return Me.mbuchung
        End Get
        Set
            Me.mbuchung = value
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            ' This class builds its own serializer on first use, apart from the one in
            ' TypeGVZSonderakte.
            If _serializerXml Is Nothing Then _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(TypeGVZForderung))
            Return _serializerXml
        End Get
    End Property
    
    Public Overridable Function ShouldSerializeverrechnungsart() As Boolean
        ' The setter raises this flag. XmlSerializer also assigns through the setter when reading,
        ' so an object loaded with a verrechnungsart element writes that element back out, even
        ' when the value is Item367ZPO.
        If _shouldSerializeverrechnungsart Then
            Return true
        End If
        ' This element is left out only while verrechnungsart was never assigned through the
        ' property and still equals the default Item367ZPO. Assigning Item367ZPO explicitly sets
        ' the flag, so it is then written.
        Return (Not (Me.mverrechnungsart) = TypeGVZForderungVerrechnungsart.Item367ZPO)
    End Function
    
    ''' <summary>
    ''' Used when a TypeGVZForderung is saved on its own. Inside a Sonderakte, it is written by that
    ''' class's serializer instead.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim reader As StreamReader = Nothing
        Dim stream As MemoryStream = Nothing
        Try
            stream = New MemoryStream
            
            Dim settings As XmlWriterSettings = New XmlWriterSettings
            settings.Indent = true
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = true
            
            Dim writer As XmlWriter = XmlWriter.Create(stream, settings)
            SerializerXml.Serialize(writer, Me)
            ' The rewind is required, or the read that follows starts at the end and returns "".
            stream.Seek(0, SeekOrigin.Begin)
            reader = New StreamReader(stream)
            Return reader.ReadToEnd
        Finally
            If (Not (reader) Is Nothing) Then
                reader.Dispose
            End If
            If (Not (stream) Is Nothing) Then
                stream.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Any parse error becomes False plus the exception in the out parameter, with obj left as
    ''' Nothing.
    ''' </summary>
    Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As TypeGVZForderung, ByRef exception As Global.System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = TypeGVZForderung.Deserialize(input)
            Return true
        Catch ex As Global.System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As TypeGVZForderung) As Boolean
        Dim exception As System.Exception = Nothing
        Return TypeGVZForderung.Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Expects a document whose root matches Type.GVZ.Forderung. Other content makes the serializer
    ''' throw.
    ''' </summary>
    Public Shared Overloads Function Deserialize(ByVal input As String) As TypeGVZForderung
        Dim stream As StringReader = Nothing
        Try
            stream = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(stream)),TypeGVZForderung)
        Finally
            If (Not (stream) Is Nothing) Then
                stream.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' The stream stays open and is read from its current position.
    ''' </summary>
    Public Shared Overloads Function Deserialize(ByVal s As Stream) As TypeGVZForderung
        Return CType(SerializerXml.Deserialize(s),TypeGVZForderung)
    End Function
    
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Global.System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return true
        Catch e As Global.System.Exception
            exception = e
            Return false
        End Try
    End Function
    
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            ' The XML string is finished before the file is created or overwritten.
            Dim xmlString As String = Serialize
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            streamWriter = xmlFile.CreateText
            ' A newline follows the XML in the written file.
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' Missing files and invalid content both end as False, with the cause kept in exception.
    ''' </summary>
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGVZForderung, ByRef exception As Global.System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = TypeGVZForderung.LoadFromFile(fileName)
            Return true
        Catch ex As Global.System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGVZForderung) As Boolean
        Dim exception As System.Exception = Nothing
        Return TypeGVZForderung.LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String) As TypeGVZForderung
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' The file must already exist for FileMode.Open. Otherwise this line throws and
            ' nothing is parsed.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            
            ' The file handle is already released here. Parse errors from Deserialize reach the
            ' caller unchanged.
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
