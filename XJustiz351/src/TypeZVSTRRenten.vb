' Describes a recurring payment: a decimal amount, a payment interval, two free-text strings
' (laufendAb and zahlbarAm) and a nested choice object for the payment period. Instances convert
' to and from XML through one shared XmlSerializer. SaveToFile writes the Serialize text to disk,
' and LoadFromFile reads a whole file and passes it to Deserialize. Boolean overloads catch
' exceptions and return them through a ByRef argument. The ShouldSerialize methods follow the
' XmlSerializer naming pattern and are consulted member by member to decide whether each element
' is written.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization



<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute("Type.ZVSTR.Renten", [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeZVSTRRenten
    
    Private _shouldSerializerenteinHoeheVon As Boolean
    
    ''' <summary>
    ''' Written as the element rente.inHoeheVon rather than under the property name.
    ''' </summary>
    Private mrenteinHoeheVon As Decimal
    
    Private mzahlungsintervall As CodeGDSIntervall
    
    ''' <summary>
    ''' Kept as free text with no parsing or format check here; Nothing or an empty string leaves
    ''' its element out.
    ''' </summary>
    Private mlaufendAb As String
    
    Private mzahlbarAm As String
    
    Private mauswahl_zahlungszeitraum As TypeZVSTRRentenAuswahl_zahlungszeitraum
    
    #Region "Serialize/Deserialize"
    
    '<summary>
    '  Serializes current TypeZVSTRRenten object (should be used in derived classes to ensure valid serialization)
    ' </summary>
    Public Overridable Function Serialize() As String
        Dim r As System.IO.StreamReader = Nothing
        Dim m As System.IO.MemoryStream = Nothing
        Try 
            m = New System.IO.MemoryStream
            ' Output is pretty-printed with two spaces per level and each attribute on its own
            ' line.
            Dim writer As XmlWriter = XmlWriter.Create(m, New XmlWriterSettings() With {
                                                       .Indent = True,
                                                       .IndentChars = "  ",
                                                       .NewLineOnAttributes = True
                                                       })
            
            ' Serializes current TypeZVSTRRenten object into XML document
            SerializerXml.Serialize(writer, Me)
            
            ' Reads XML document from the memory stream
            m.Seek(0, System.IO.SeekOrigin.Begin)
            ' The memory stream is rewound just before this reader is created, so ReadToEnd
            ' returns the whole document.
            r = New StreamReader(m)
            Serialize = r.ReadToEnd
        Finally
            If Not (r) Is Nothing Then
                r.Dispose
            End If
            If Not (m) Is Nothing Then
                m.Dispose
            End If
        End Try
    End Function
    
    '<summary>
    '  Deserializes TypeZVSTRRenten object
    ' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As TypeZVSTRRenten, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        ' obj is reset so that a failed parse never leaves an earlier object in it.
        obj = Nothing
        Try 
            obj = TypeZVSTRRenten.Deserialize(input)
            Deserialize = true
        Catch ex As System.Exception
            exception = ex
            Deserialize = false
        End Try
    End Function
    
    Public Shared Function Deserialize(input As String, ByRef obj As TypeZVSTRRenten) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    Public Shared Function Deserialize(input As String) As TypeZVSTRRenten
        Dim stringReader As System.IO.StringReader = Nothing
        Try 
            stringReader = New StringReader(input)
            ' Members whose elements are absent keep their default values; for example,
            ' renteinHoeheVon stays 0 and laufendAb stays Nothing.
            Deserialize = CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)),TypeZVSTRRenten)
        Finally
            If Not (stringReader) Is Nothing Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Reads from the stream's current position; the caller remains responsible for closing it.
    ''' </summary>
    Public Shared Function Deserialize(s As Stream) As TypeZVSTRRenten
        Deserialize = CType(SerializerXml.Deserialize(s),TypeZVSTRRenten)
    End Function
    
    '<summary>
    '  Saves current TypeZVSTRRenten object into file
    ' </summary>
    Public Overridable Function SaveToFile(fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try 
            SaveToFile(fileName)
            SaveToFile = true
        Catch ex As System.Exception
            exception = ex
            SaveToFile = false
        End Try
    End Function
    
    Public Overridable Sub SaveToFile(fileName As String)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try 
            ' The object is serialized before the file is opened, so a serialization error does
            ' not touch an existing file.
            Dim xmlString As String = Serialize
            Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            ' Creates the file or overwrites an existing one.
            streamWriter = xmlFile.CreateText
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally
            If Not (streamWriter) Is Nothing Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    '<summary>
    '  Loads TypeZVSTRRenten object from file
    ' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeZVSTRRenten, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = LoadFromFile(fileName)
            LoadFromFile = true
        Catch ex As System.Exception
            exception = ex
            LoadFromFile = false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeZVSTRRenten) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(fileName As String) As TypeZVSTRRenten
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try 
            ' The file must already exist; a missing file throws here, and the Boolean overloads
            ' report that as False.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            ' The text is parsed only after the file handle has been released.
            LoadFromFile = Deserialize(xmlString)
        Finally
            If Not (file) Is Nothing Then
                file.Dispose
            End If
            If Not (sr) Is Nothing Then
                sr.Dispose
            End If
        End Try
    End Function
    
    #End Region
    
    <System.Xml.Serialization.XmlElementAttribute("rente.inHoeheVon")>  _
    Public Property renteinHoeheVon() As Decimal
        Get
            Return Me.mrenteinHoeheVon
        End Get
        Set
            Me.mrenteinHoeheVon = value
            Me._shouldSerializerenteinHoeheVon = true
        End Set
    End Property
    
    ''' <summary>
    ''' Without an XmlElement attribute, the element name is the property name, zahlungsintervall.
    ''' </summary>
    Public Property zahlungsintervall() As CodeGDSIntervall
        Get
            Return Me.mzahlungsintervall
        End Get
        Set
            Me.mzahlungsintervall = value
        End Set
    End Property
    
    ''' <summary>
    ''' Element name is laufendAb; ShouldSerializelaufendAb drops it when the value is Nothing or
    ''' empty.
    ''' </summary>
    Public Property laufendAb() As String
        Get
            Return Me.mlaufendAb
        End Get
        Set
            Me.mlaufendAb = value
        End Set
    End Property
    
    ''' <summary>
    ''' Element name is zahlbarAm, with the same empty-string rule as laufendAb.
    ''' </summary>
    Public Property zahlbarAm() As String
        Get
            Return Me.mzahlbarAm
        End Get
        Set
            Me.mzahlbarAm = value
        End Set
    End Property
    
    ''' <summary>
    ''' A nested object whose own Item decides which of its two element names is written.
    ''' </summary>
    Public Property auswahl_zahlungszeitraum() As TypeZVSTRRentenAuswahl_zahlungszeitraum
        Get
            Return Me.mauswahl_zahlungszeitraum
        End Get
        Set
            Me.mauswahl_zahlungszeitraum = value
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                ' Created on first use and reused by every conversion call on this type.
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRRenten))
            End If
            Return _serializerXml
        End Get
    End Property
    
    Private Shared _serializerXml As XmlSerializer
    
    ''' <summary>
    ''' XmlSerializer consults this before writing the rente.inHoeheVon element.
    ''' </summary>
    Public Overridable Function ShouldSerializerenteinHoeheVon() As Boolean
        Return Not (Object.Equals(Me.mrenteinHoeheVon,Nothing))
    End Function
    
    Public Overridable Function ShouldSerializezahlungsintervall() As Boolean
        Return Not (Object.Equals(Me.mzahlungsintervall,Nothing))
    End Function
    
    ''' <summary>
    ''' Returns False when no choice object is attached, so no auswahl_zahlungszeitraum element is
    ''' written.
    ''' </summary>
    Public Overridable Function ShouldSerializeauswahl_zahlungszeitraum() As Boolean
        Return Not (Object.Equals(Me.mauswahl_zahlungszeitraum,Nothing))
    End Function
    
    ''' <summary>
    ''' Reads through the property. Nothing and an empty string both suppress the laufendAb element,
    ''' so an empty value is never written and reads back as Nothing.
    ''' </summary>
    Public Overridable Function ShouldSerializelaufendAb() As Boolean
        Return Not (String.IsNullOrEmpty(Me.laufendAb))
    End Function
    
    ''' <summary>
    ''' Same rule for zahlbarAm: for example, zahlbarAm = "" writes no element.
    ''' </summary>
    Public Overridable Function ShouldSerializezahlbarAm() As Boolean
        Return Not (String.IsNullOrEmpty(Me.zahlbarAm))
    End Function
End Class
