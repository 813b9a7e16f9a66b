' Carries a text field, two Decimal amounts and two dates and maps them to the
' Type.ZVSTR.Saeumniszuschlag XML type. A lazily created XmlSerializer, shared by every instance,
' drives both directions of conversion. Serialize produces indented text, SaveToFile writes that
' text to a file, and LoadFromFile reads a file back through Deserialize. The per-property
' ShouldSerialize functions are called by the serializer by naming convention. They decide which
' elements appear, and only the text field can ever be left out. Setting a Decimal or Date
' property also raises the matching _shouldSerialize flag.
Option Strict On
Option Explicit On
Imports System
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO


<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Type.ZVSTR.Saeumniszuschlag", [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeZVSTRSaeumniszuschlag
    
    ''' <summary>
    ''' Each of these four flags turns True when its property setter runs, whether the caller or the
    ''' XmlSerializer sets the value while reading.
    ''' </summary>
    Private _shouldSerializesaeumniszuschlagbetrag As Boolean
    
    Private _shouldSerializeende As Boolean
    
    Private _shouldSerializebeginn As Boolean
    
    Private _shouldSerializezugrundeliegenderBetrag As Boolean
    
    Private mgesetzlicheGrundlage As String
    
    Private mzugrundeliegenderBetrag As Decimal
    
    Private mbeginn As Date
    
    Private mende As Date
    
    Private msaeumniszuschlagbetrag As Decimal
    
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' This property has no XmlElement attribute, so its element is named after the property
    ''' itself: gesetzlicheGrundlage.
    ''' </summary>
    Public Property gesetzlicheGrundlage() As String
        Get
            Return Me.mgesetzlicheGrundlage
        End Get
        Set
            Me.mgesetzlicheGrundlage = value
        End Set
    End Property
    
    Public Property zugrundeliegenderBetrag() As Decimal
        Get
            Return Me.mzugrundeliegenderBetrag
        End Get
        Set
            Me.mzugrundeliegenderBetrag = value
            Me._shouldSerializezugrundeliegenderBetrag = true
        End Set
    End Property
    
    ''' <summary>
    ''' DataType "date" makes the serializer write only the calendar date. Any time of day held in
    ''' beginn is dropped and reads back as midnight.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property beginn() As Date
        Get
            Return Me.mbeginn
        End Get
        Set
            Me.mbeginn = value
            Me._shouldSerializebeginn = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property ende() As Date
        Get
            Return Me.mende
        End Get
        Set
            Me.mende = value
            Me._shouldSerializeende = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("saeumniszuschlag.betrag")>  _
    Public Property saeumniszuschlagbetrag() As Decimal
        Get
            Return Me.msaeumniszuschlagbetrag
        End Get
        Set
            Me.msaeumniszuschlagbetrag = value
            Me._shouldSerializesaeumniszuschlagbetrag = true
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (TypeZVSTRSaeumniszuschlag._serializerXml Is Nothing) Then
                TypeZVSTRSaeumniszuschlag._serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRSaeumniszuschlag))
            End If
            Return TypeZVSTRSaeumniszuschlag._serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Object.Equals between a boxed Decimal and a Nothing reference is always False, so this
    ''' returns True and zugrundeliegenderBetrag is written even at its default of 0.
    ''' </summary>
    Public Overridable Function ShouldSerializezugrundeliegenderBetrag() As Boolean
        Return Not (Object.Equals(Me.mzugrundeliegenderBetrag, Nothing))
    End Function
    
    ''' <summary>
    ''' The same comparison applies to a boxed Date. If beginn was never set, the element is still
    ''' written, carrying the default Date value.
    ''' </summary>
    Public Overridable Function ShouldSerializebeginn() As Boolean
        Return Not (Object.Equals(Me.mbeginn, Nothing))
    End Function
    
    Public Overridable Function ShouldSerializeende() As Boolean
        Return Not (Object.Equals(Me.mende, Nothing))
    End Function
    
    Public Overridable Function ShouldSerializesaeumniszuschlagbetrag() As Boolean
        Return Not (Object.Equals(Me.msaeumniszuschlagbetrag, Nothing))
    End Function
    
    ''' <summary>
    ''' The one element that can be omitted: it is skipped when gesetzlicheGrundlage is Nothing or
    ''' "".
    ''' </summary>
    Public Overridable Function ShouldSerializegesetzlicheGrundlage() As Boolean
        Return Not String.IsNullOrEmpty(Me.gesetzlicheGrundlage)
    End Function
    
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
            ' Serialization goes through the shared serializer into an in-memory stream, which is
            ' read back as text after the rewind below.
            TypeZVSTRSaeumniszuschlag.SerializerXml.Serialize(writer, Me)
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
    ''' Converts any exception from the string overload into a False result with the error in
    ''' exception; obj stays Nothing in that case.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRSaeumniszuschlag, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = TypeZVSTRSaeumniszuschlag.Deserialize(input)
            Return true
        Catch ex As System.Exception
            exception = ex
        End Try
        Return false
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRSaeumniszuschlag) As Boolean
        Dim exception As System.Exception = Nothing
        Return TypeZVSTRSaeumniszuschlag.Deserialize(input, obj, exception)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As TypeZVSTRSaeumniszuschlag
        Dim stringReader As StringReader = Nothing
        Try 
            stringReader = New StringReader(input)
            Return CType(TypeZVSTRSaeumniszuschlag.SerializerXml.Deserialize(XmlReader.Create(stringReader)),TypeZVSTRSaeumniszuschlag)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' The caller must position the stream at the start of the XML and dispose of it afterwards;
    ''' this overload does neither.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As TypeZVSTRSaeumniszuschlag
        Return CType(TypeZVSTRSaeumniszuschlag.SerializerXml.Deserialize(s),TypeZVSTRSaeumniszuschlag)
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
    ''' A file that already exists is overwritten rather than appended to, because CreateText
    ''' truncates it.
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
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRSaeumniszuschlag, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = TypeZVSTRSaeumniszuschlag.LoadFromFile(fileName)
            Return true
        Catch ex As System.Exception
            exception = ex
        End Try
        Return false
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRSaeumniszuschlag) As Boolean
        Dim exception As System.Exception = Nothing
        Return TypeZVSTRSaeumniszuschlag.LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' The whole file is read into memory and then parsed by the string overload of Deserialize.
    ''' The Dispose calls in Finally cover the case where reading throws before the streams are
    ''' closed.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeZVSTRSaeumniszuschlag
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            Return TypeZVSTRSaeumniszuschlag.Deserialize(xmlString)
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
