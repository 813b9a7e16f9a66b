' Maps a pair of Decimal amounts and a nested block of details to the Type.ZVSTR.Zinsen XML type,
' and maps that nested block, TypeZVSTRZinsenZinsangaben, to the element zinsangaben. Each class
' has its own lazily created XmlSerializer and its own Serialize, Deserialize, SaveToFile and
' LoadFromFile methods, which follow the same path: object to indented string to file, and back
' from file to string to object. When a TypeZVSTRZinsen is serialized, its serializer writes the
' nested object inline and consults the nested class's ShouldSerialize functions itself. The
' nested class's own methods are therefore needed only when it is handled on its own.
Option Strict On
Option Explicit On
Imports System
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO


<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Type.ZVSTR.Zinsen", [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeZVSTRZinsen
    
    ''' <summary>
    ''' These flags become True when the matching Decimal setter runs, including during
    ''' deserialization. zinsangaben has no such flag.
    ''' </summary>
    Private _shouldSerializezinsbetraginEuro As Boolean
    
    Private _shouldSerializezuVerzinsenderBetrag As Boolean
    
    Private mzuVerzinsenderBetrag As Decimal
    
    Private mzinsangaben As TypeZVSTRZinsenZinsangaben
    
    Private mzinsbetraginEuro As Decimal
    
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Property zuVerzinsenderBetrag() As Decimal
        Get
            Return Me.mzuVerzinsenderBetrag
        End Get
        Set
            Me.mzuVerzinsenderBetrag = value
            Me._shouldSerializezuVerzinsenderBetrag = true
        End Set
    End Property
    
    ''' <summary>
    ''' Holds a reference to the nested object, so two TypeZVSTRZinsen instances can share one
    ''' TypeZVSTRZinsenZinsangaben. Changing it through one instance is then visible through the
    ''' other.
    ''' </summary>
    Public Property zinsangaben() As TypeZVSTRZinsenZinsangaben
        Get
            Return Me.mzinsangaben
        End Get
        Set
            Me.mzinsangaben = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("zinsbetrag.inEuro")>  _
    Public Property zinsbetraginEuro() As Decimal
        Get
            Return Me.mzinsbetraginEuro
        End Get
        Set
            Me.mzinsbetraginEuro = value
            Me._shouldSerializezinsbetraginEuro = true
        End Set
    End Property
    
    ''' <summary>
    ''' Created once per class and reused. This serializer covers TypeZVSTRZinsenZinsangaben too,
    ''' because the nested type is part of what it must write.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (TypeZVSTRZinsen._serializerXml Is Nothing) Then
                TypeZVSTRZinsen._serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRZinsen))
            End If
            Return TypeZVSTRZinsen._serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Comparing a boxed Decimal to a Nothing reference never gives equality, so this returns True
    ''' and zuVerzinsenderBetrag is written even when it is 0.
    ''' </summary>
    Public Overridable Function ShouldSerializezuVerzinsenderBetrag() As Boolean
        Return Not (Object.Equals(Me.mzuVerzinsenderBetrag, Nothing))
    End Function
    
    ''' <summary>
    ''' Returns True for every value, in the same way, so zinsbetrag.inEuro always appears in the
    ''' output.
    ''' </summary>
    Public Overridable Function ShouldSerializezinsbetraginEuro() As Boolean
        Return Not (Object.Equals(Me.mzinsbetraginEuro, Nothing))
    End Function
    
    ''' <summary>
    ''' For this reference field, Object.Equals(Nothing, Nothing) is True. The function returns
    ''' False when zinsangaben is Nothing, and the whole zinsangaben element is then left out.
    ''' </summary>
    Public Overridable Function ShouldSerializezinsangaben() As Boolean
        Return Not (Object.Equals(Me.mzinsangaben, Nothing))
    End Function
    
    ''' <summary>
    ''' The returned string is the complete document, with TypeZVSTRZinsen as the root and the
    ''' nested zinsangaben element, if set, written inside it.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim xml As String
        Dim streamReader As StreamReader = Nothing
        Dim memoryStream As MemoryStream = Nothing
        Try 
            memoryStream = New MemoryStream()
            Dim xmlWriterSettings As XmlWriterSettings = New XmlWriterSettings()
            xmlWriterSettings.Indent = true
            xmlWriterSettings.IndentChars = "  "
            xmlWriterSettings.NewLineOnAttributes = true
            Dim writer As XmlWriter = XmlWriter.Create(memoryStream, xmlWriterSettings)
            TypeZVSTRZinsen.SerializerXml.Serialize(writer, Me)
            memoryStream.Seek(0, SeekOrigin.Begin)
            streamReader = New StreamReader(memoryStream)
            xml = streamReader.ReadToEnd
        Finally
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose
            End If
            If (Not (memoryStream) Is Nothing) Then
                memoryStream.Dispose
            End If
        End Try
        Return xml
    End Function
    
    ''' <summary>
    ''' obj is cleared before the call, so on failure the caller cannot see a partly read object;
    ''' exception holds the cause.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRZinsen, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = TypeZVSTRZinsen.Deserialize(input)
            Return true
        Catch ex As System.Exception
            exception = ex
        End Try
        Return false
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRZinsen) As Boolean
        Dim exception As System.Exception = Nothing
        Return TypeZVSTRZinsen.Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' A nested zinsangaben element in the input is turned into a new TypeZVSTRZinsenZinsangaben by
    ''' this same serializer.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As TypeZVSTRZinsen
        Dim stringReader As StringReader = Nothing
        Try 
            stringReader = New StringReader(input)
            Return CType(TypeZVSTRZinsen.SerializerXml.Deserialize(XmlReader.Create(stringReader)),TypeZVSTRZinsen)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Works on whatever remains in the stream from its current position, and leaves the stream
    ''' open.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As TypeZVSTRZinsen
        Return CType(TypeZVSTRZinsen.SerializerXml.Deserialize(s),TypeZVSTRZinsen)
    End Function
    
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try 
            Me.SaveToFile(fileName)
            Return true
        Catch e As System.Exception
            exception = e
        End Try
        Return false
    End Function
    
    ''' <summary>
    ''' Because the XML is built before the file is touched, a failure in Serialize never truncates
    ''' an existing file. A failure while writing can leave a partial file.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try 
            Dim xmlString As String = Me.Serialize
            Dim fileInfo As FileInfo = New FileInfo(fileName)
            streamWriter = fileInfo.CreateText
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRZinsen, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = TypeZVSTRZinsen.LoadFromFile(fileName)
            Return true
        Catch ex As System.Exception
            exception = ex
        End Try
        Return false
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRZinsen) As Boolean
        Dim exception As System.Exception = Nothing
        Return TypeZVSTRZinsen.LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' The trailing line break that SaveToFile writes after the XML is whitespace after the root
    ''' element, which the XmlReader used by Deserialize accepts.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeZVSTRZinsen
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            Return TypeZVSTRZinsen.Deserialize(xmlString)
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
''' AnonymousType:=true gives this class no schema type name of its own. It describes only the
''' content of the zinsangaben element inside Type.ZVSTR.Zinsen.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeZVSTRZinsenZinsangaben
    
    ''' <summary>
    ''' Each flag turns True when its setter runs: zinssatz, zinsbeginndatum and zinsendedatum
    ''' respectively.
    ''' </summary>
    Private _shouldSerializezinsendedatum As Boolean
    
    Private _shouldSerializezinsbeginndatum As Boolean
    
    Private _shouldSerializezinssatz As Boolean
    
    Private mzinssatz As Decimal
    
    Private mzinsmethode As CodeZVSTRZinsmethodeTyp3
    
    Private mzinsbeginndatum As Date
    
    Private mzinsendedatum As Date
    
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Property zinssatz() As Decimal
        Get
            Return Me.mzinssatz
        End Get
        Set
            Me.mzinssatz = value
            Me._shouldSerializezinssatz = true
        End Set
    End Property
    
    ''' <summary>
    ''' Unlike the other three properties, setting zinsmethode raises no flag.
    ''' </summary>
    Public Property zinsmethode() As CodeZVSTRZinsmethodeTyp3
        Get
            Return Me.mzinsmethode
        End Get
        Set
            Me.mzinsmethode = value
        End Set
    End Property
    
    ''' <summary>
    ''' DataType "date" keeps only the calendar date in the XML. A time of day stored here is lost
    ''' when the object is written and read back.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property zinsbeginndatum() As Date
        Get
            Return Me.mzinsbeginndatum
        End Get
        Set
            Me.mzinsbeginndatum = value
            Me._shouldSerializezinsbeginndatum = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property zinsendedatum() As Date
        Get
            Return Me.mzinsendedatum
        End Get
        Set
            Me.mzinsendedatum = value
            Me._shouldSerializezinsendedatum = true
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (TypeZVSTRZinsenZinsangaben._serializerXml Is Nothing) Then
                TypeZVSTRZinsenZinsangaben._serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRZinsenZinsangaben))
            End If
            Return TypeZVSTRZinsenZinsangaben._serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' For a Decimal, Object.Equals against a Nothing reference is False, so this returns True and
    ''' zinssatz is written even when it is 0.
    ''' </summary>
    Public Overridable Function ShouldSerializezinssatz() As Boolean
        Return Not (Object.Equals(Me.mzinssatz, Nothing))
    End Function
    
    ''' <summary>
    ''' This and the next function behave alike for Date values: both date elements are always
    ''' written, with the default Date value if never set.
    ''' </summary>
    Public Overridable Function ShouldSerializezinsbeginndatum() As Boolean
        Return Not (Object.Equals(Me.mzinsbeginndatum, Nothing))
    End Function
    
    Public Overridable Function ShouldSerializezinsendedatum() As Boolean
        Return Not (Object.Equals(Me.mzinsendedatum, Nothing))
    End Function
    
    ''' <summary>
    ''' Returns False only when Object.Equals finds mzinsmethode equal to a Nothing reference, which
    ''' can happen only if the field holds a Nothing reference.
    ''' </summary>
    Public Overridable Function ShouldSerializezinsmethode() As Boolean
        Return Not (Object.Equals(Me.mzinsmethode, Nothing))
    End Function
    
    ''' <summary>
    ''' Used only when this block is serialized on its own. Serializing the outer TypeZVSTRZinsen
    ''' does not call this method.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim xml As String
        Dim streamReader As StreamReader = Nothing
        Dim memoryStream As MemoryStream = Nothing
        Try 
            memoryStream = New MemoryStream()
            Dim xmlWriterSettings As XmlWriterSettings = New XmlWriterSettings()
            xmlWriterSettings.Indent = true
            xmlWriterSettings.IndentChars = "  "
            xmlWriterSettings.NewLineOnAttributes = true
            Dim writer As XmlWriter = XmlWriter.Create(memoryStream, xmlWriterSettings)
            TypeZVSTRZinsenZinsangaben.SerializerXml.Serialize(writer, Me)
            memoryStream.Seek(0, SeekOrigin.Begin)
            streamReader = New StreamReader(memoryStream)
            xml = streamReader.ReadToEnd
        Finally
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose
            End If
            If (Not (memoryStream) Is Nothing) Then
                memoryStream.Dispose
            End If
        End Try
        Return xml
    End Function
    
    ''' <summary>
    ''' The result is False whenever parsing throws, and exception then carries the cause.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRZinsenZinsangaben, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = TypeZVSTRZinsenZinsangaben.Deserialize(input)
            Return true
        Catch ex As System.Exception
            exception = ex
        End Try
        Return false
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRZinsenZinsangaben) As Boolean
        Dim exception As System.Exception = Nothing
        Return TypeZVSTRZinsenZinsangaben.Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' The StringReader is disposed in Finally whether parsing succeeds or throws; parse errors
    ''' reach the caller as exceptions.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As TypeZVSTRZinsenZinsangaben
        Dim stringReader As StringReader = Nothing
        Try 
            stringReader = New StringReader(input)
            Return CType(TypeZVSTRZinsenZinsangaben.SerializerXml.Deserialize(XmlReader.Create(stringReader)),TypeZVSTRZinsenZinsangaben)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As TypeZVSTRZinsenZinsangaben
        Return CType(TypeZVSTRZinsenZinsangaben.SerializerXml.Deserialize(s),TypeZVSTRZinsenZinsangaben)
    End Function
    
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try 
            Me.SaveToFile(fileName)
            Return true
        Catch e As System.Exception
            exception = e
        End Try
        Return false
    End Function
    
    ''' <summary>
    ''' The XML is produced before the file is created or truncated, and the file is written with a
    ''' trailing line break.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try 
            Dim xmlString As String = Me.Serialize
            Dim fileInfo As FileInfo = New FileInfo(fileName)
            streamWriter = fileInfo.CreateText
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRZinsenZinsangaben, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = TypeZVSTRZinsenZinsangaben.LoadFromFile(fileName)
            Return true
        Catch ex As System.Exception
            exception = ex
        End Try
        Return false
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRZinsenZinsangaben) As Boolean
        Dim exception As System.Exception = Nothing
        Return TypeZVSTRZinsenZinsangaben.LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Reading finishes and the file is closed before parsing starts, so a parse error does not
    ''' keep the file open.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeZVSTRZinsenZinsangaben
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            Return TypeZVSTRZinsenZinsangaben.Deserialize(xmlString)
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
