' Models the schema type Type.VSTR.Entscheidung.Schuldnerwiderspruch as four optional child
' elements and round-trips it through XML text, streams and files. For the three reference-typed
' children, serialization is driven by ShouldSerialize methods that skip any child that is
' Nothing. The Date child is a value type and can never be Nothing, so it is tracked by a private
' flag that only its setter turns on. SaveToFile goes through Serialize, and LoadFromFile goes
' through Deserialize(String), both using one lazily created XmlSerializer. The Boolean overloads
' wrap the throwing ones.
Option Strict Off
Option Explicit On

Imports System
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO
Imports System.ComponentModel

''' <summary>
''' The dotted schema name is supplied here because the VB class name cannot contain dots.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Type.VSTR.Entscheidung.Schuldnerwiderspruch", [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeVSTREntscheidungSchuldnerwiderspruch
    
    ''' <summary>
    ''' Tracks whether datumDerEntscheidung was ever assigned. A new instance has it False, so its
    ''' default Date is not written. When XML is read, XmlSerializer sets the date through the
    ''' property, so a parsed date element turns the flag on.
    ''' </summary>
    Private _shouldSerializedatumDerEntscheidung As Boolean
    
    Private meintragungsanordnungallgemein As TypeVSTREintragungsanordnungAllgemein
    
    Private mdatumDerEntscheidung As Date
    
    Private minhaltDerEntscheidung As CodeVSTREntscheidungsinhaltSchuldnerwiderspruch
    
    Private mkorrekturLoeschung As CodeVSTRKorrekturLoeschung
    
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer = Nothing
    
    ''' <summary>
    ''' Written as the element eintragungsanordnung.allgemein, a name with a dot that the property
    ''' name itself cannot carry.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("eintragungsanordnung.allgemein")>  _
    Public Property eintragungsanordnungallgemein() As TypeVSTREintragungsanordnungAllgemein
        Get
            Return Me.meintragungsanordnungallgemein
        End Get
        Set
            Me.meintragungsanordnungallgemein = value
        End Set
    End Property
    
    ''' <summary>
    ''' DataType date makes XmlSerializer write and read only the calendar date, dropping any
    ''' time-of-day part held in the Date value.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property datumDerEntscheidung() As Date
        Get
            Return Me.mdatumDerEntscheidung
        End Get
        Set
            Me.mdatumDerEntscheidung = value
            ' Assigning any value marks the date for output, including the default Date; nothing
            ' here ever resets the flag to False.
            Me._shouldSerializedatumDerEntscheidung = true
        End Set
    End Property
    
    ''' <summary>
    ''' Uses the default element name inhaltDerEntscheidung and is omitted when Nothing, per
    ''' ShouldSerializeinhaltDerEntscheidung.
    ''' </summary>
    Public Property inhaltDerEntscheidung() As CodeVSTREntscheidungsinhaltSchuldnerwiderspruch
        Get
            Return Me.minhaltDerEntscheidung
        End Get
        Set
            Me.minhaltDerEntscheidung = value
        End Set
    End Property
    
    ''' <summary>
    ''' Uses the default element name korrekturLoeschung and is omitted when Nothing.
    ''' </summary>
    Public Property korrekturLoeschung() As CodeVSTRKorrekturLoeschung
        Get
            Return Me.mkorrekturLoeschung
        End Get
        Set
            Me.mkorrekturLoeschung = value
        End Set
    End Property
    
    ''' <summary>
    ''' Built on the first serialize or deserialize call and reused afterwards by every instance and
    ''' static overload of this class.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = (New System.Xml.Serialization.XmlSerializerFactory).CreateSerializer(GetType(TypeVSTREntscheidungSchuldnerwiderspruch))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' XmlSerializer calls ShouldSerialize plus the property name to decide whether to write that
    ''' element. The date is written only after it has been set through the property.
    ''' </summary>
    Public Overridable Function ShouldSerializedatumDerEntscheidung() As Boolean
        Return Me._shouldSerializedatumDerEntscheidung
    End Function
    
    ''' <summary>
    ''' Object.Equals with Nothing is True only for a null reference, so the element is written
    ''' exactly when a value is assigned. The same test appears in the two methods below.
    ''' </summary>
    Public Overridable Function ShouldSerializeeintragungsanordnungallgemein() As Boolean
        Return Not (Object.Equals(Me.meintragungsanordnungallgemein, Nothing))
    End Function
    
    Public Overridable Function ShouldSerializeinhaltDerEntscheidung() As Boolean
        Return Not (Object.Equals(Me.minhaltDerEntscheidung, Nothing))
    End Function
    
    Public Overridable Function ShouldSerializekorrekturLoeschung() As Boolean
        Return Not (Object.Equals(Me.mkorrekturLoeschung, Nothing))
    End Function
    
    ''' <summary>
    ''' The class has no base member to hide, so unlike the code types it declares Serialize as
    ''' plain Overridable. The output is indented by two spaces per level, with attributes on
    ''' separate lines.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        
        Try 
            ms = New MemoryStream
            
            Dim xws As New XmlWriterSettings()
            xws.Indent = true
            xws.IndentChars = "  "
            xws.NewLineOnAttributes = true
            Dim xw As XmlWriter = XmlWriter.Create(ms, xws)
            SerializerXml.Serialize(xw, Me)
            ' The rewind lets ReadToEnd start from the beginning instead of the end, which would
            ' give an empty string.
            ms.Seek(0, SeekOrigin.Begin)
            
            sr = New StreamReader(ms)
            
            Return sr.ReadToEnd()
        Finally 
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
            If (Not (ms) Is Nothing) Then
                ms.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Catches every exception, leaving obj as Nothing, storing the cause and returning False.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeVSTREntscheidungSchuldnerwiderspruch, ByRef exception As System.Exception) As Boolean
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
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeVSTREntscheidungSchuldnerwiderspruch) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' A Nothing input throws from StringReader, and malformed XML or a wrong root throws
    ''' InvalidOperationException from XmlSerializer.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As TypeVSTREntscheidungSchuldnerwiderspruch
        Dim sr As StringReader = Nothing
        Try 
            sr = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)),TypeVSTREntscheidungSchuldnerwiderspruch)
        Finally 
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Reading starts at the stream's current position, and the stream remains open for the caller
    ''' to dispose.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As TypeVSTREntscheidungSchuldnerwiderspruch
        Return CType(SerializerXml.Deserialize(s),TypeVSTREntscheidungSchuldnerwiderspruch)
    End Function
    
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try 
            SaveToFile(fileName)
            Return true
        Catch e As System.Exception
            exception = e
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Serialize runs before the file is touched, so an error keeps any existing file intact.
    ''' CreateText then overwrites in UTF-8, followed by a trailing newline.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        
        Try 
            Dim xml As String = Serialize()
            
            Dim fi As FileInfo = New FileInfo(fileName)
            sw = fi.CreateText()
            sw.WriteLine(xml)
            sw.Close()
        Finally 
            If (Not (sw) Is Nothing) Then
                sw.Dispose
            End If
        End Try
    End Sub
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeVSTREntscheidungSchuldnerwiderspruch, ByRef exception As System.Exception) As Boolean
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
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeVSTREntscheidungSchuldnerwiderspruch) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' A missing file throws here. The whole text is read and both streams are closed before
    ''' parsing, and the Finally block also covers a throw during reading.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeVSTREntscheidungSchuldnerwiderspruch
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xml As String = sr.ReadToEnd()
            sr.Close()
            file.Close()
            
            Return Deserialize(xml)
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
