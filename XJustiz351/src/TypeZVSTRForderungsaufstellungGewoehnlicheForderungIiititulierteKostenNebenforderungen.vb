' Holds the cost claims of a claim list as two repeatable XML element lists and converts itself to
' and from XML text, streams and files. Every conversion path goes through one shared
' XmlSerializer that is built on first use and then reused. Serialize produces indented text,
' SaveToFile writes that text to disk, and LoadFromFile reads a whole file before handing the text
' to Deserialize. The Boolean-returning overloads wrap the throwing ones: they catch any exception
' and report it through a ByRef argument instead of letting it escape.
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
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeZVSTRForderungsaufstellungGewoehnlicheForderungIiititulierteKostenNebenforderungen
    
    ''' <summary>
    ''' Each array entry is written as its own auswahl_artDerKostenforderung element with no wrapper
    ''' element around the group; Nothing or an empty array writes none of them.
    ''' </summary>
    Private mauswahl_artDerKostenforderung() As TypeZVSTRForderungsaufstellungGewoehnlicheForderungIiititulierteKostenNebenforderungenAuswahl_artDerKostenforderung
    
    ''' <summary>
    ''' Same repeated-element layout as the field above, used for the freieEingabe entries.
    ''' </summary>
    Private mfreieEingabe() As TypeZVSTRFreieEingabe
    
    #Region "Serialize/Deserialize"
    
    '<summary>
    '  Serializes current TypeZVSTRForderungsaufstellungGewoehnlicheForderungIiititulierteKostenNebenforderungen object (should be used in derived classes to ensure valid serialization)
    ' </summary>
    Public Overridable Function Serialize() As String
        ' Disposing r also disposes the MemoryStream beneath it, so the later Dispose on m only
        ' matters when the reader was never created, and disposing it twice does no harm.
        Dim r As System.IO.StreamReader = Nothing
        Dim m As System.IO.MemoryStream = Nothing
        Try 
            m = New System.IO.MemoryStream
            ' Output is indented by two spaces per level with each attribute on its own line, and
            ' the XML declaration is kept, so the returned string begins with it.
            Dim writer As XmlWriter = XmlWriter.Create(m, New XmlWriterSettings() With {
                                                       .Indent = True,
                                                       .IndentChars = "  ",
                                                       .NewLineOnAttributes = True
                                                       })
            
            ' Serializes current TypeZVSTRForderungsaufstellungGewoehnlicheForderungIiititulierteKostenNebenforderungen object into XML document
            SerializerXml.Serialize(writer, Me)
            
            ' Reads XML document from the memory stream
            m.Seek(0, System.IO.SeekOrigin.Begin)
            ' The stream is rewound just before this reader is created, so ReadToEnd returns the
            ' whole document; without the rewind it would start at the end and return an empty
            ' string.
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
    '  Deserializes TypeZVSTRForderungsaufstellungGewoehnlicheForderungIiititulierteKostenNebenforderungen object
    ' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As TypeZVSTRForderungsaufstellungGewoehnlicheForderungIiititulierteKostenNebenforderungen, ByRef exception As System.Exception) As Boolean
        ' Both outputs are cleared before the attempt. On failure obj is Nothing and exception
        ' holds the cause; on success exception stays Nothing.
        exception = Nothing
        obj = Nothing
        Try 
            obj = TypeZVSTRForderungsaufstellungGewoehnlicheForderungIiititulierteKostenNebenforderungen.Deserialize(input)
            Deserialize = true
        Catch ex As System.Exception
            exception = ex
            Deserialize = false
        End Try
    End Function
    
    ''' <summary>
    ''' Works like the three-argument form but discards the exception, leaving only the True/False
    ''' result and obj.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As TypeZVSTRForderungsaufstellungGewoehnlicheForderungIiititulierteKostenNebenforderungen) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    Public Shared Function Deserialize(input As String) As TypeZVSTRForderungsaufstellungGewoehnlicheForderungIiititulierteKostenNebenforderungen
        Dim stringReader As System.IO.StringReader = Nothing
        Try 
            ' A Nothing input makes the StringReader constructor throw ArgumentNullException,
            ' which the Boolean overloads turn into a False result.
            stringReader = New StringReader(input)
            Deserialize = CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)),TypeZVSTRForderungsaufstellungGewoehnlicheForderungIiititulierteKostenNebenforderungen)
        Finally
            If Not (stringReader) Is Nothing Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' The caller keeps ownership of s: it is neither rewound nor closed here, and reading starts
    ''' at its current position.
    ''' </summary>
    Public Shared Function Deserialize(s As Stream) As TypeZVSTRForderungsaufstellungGewoehnlicheForderungIiititulierteKostenNebenforderungen
        Deserialize = CType(SerializerXml.Deserialize(s),TypeZVSTRForderungsaufstellungGewoehnlicheForderungIiititulierteKostenNebenforderungen)
    End Function
    
    '<summary>
    '  Saves current TypeZVSTRForderungsaufstellungGewoehnlicheForderungIiititulierteKostenNebenforderungen object into file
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
            ' Serializing before the file is opened means a serialization error leaves any
            ' existing file at fileName untouched.
            Dim xmlString As String = Serialize
            Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            ' CreateText creates the file or overwrites an existing one and writes UTF-8;
            ' WriteLine then adds a line break after the document.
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
    '  Loads TypeZVSTRForderungsaufstellungGewoehnlicheForderungIiititulierteKostenNebenforderungen object from file
    ' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeZVSTRForderungsaufstellungGewoehnlicheForderungIiititulierteKostenNebenforderungen, ByRef exception As System.Exception) As Boolean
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
    
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeZVSTRForderungsaufstellungGewoehnlicheForderungIiititulierteKostenNebenforderungen) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(fileName As String) As TypeZVSTRForderungsaufstellungGewoehnlicheForderungIiititulierteKostenNebenforderungen
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try 
            ' FileMode.Open requires the file to exist, so a missing file throws
            ' FileNotFoundException, which the Boolean overloads report as False.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            ' The whole file is read and closed before parsing, so the handle is released before
            ' Deserialize runs; the Dispose calls in Finally only matter if reading throws.
            sr.Close
            file.Close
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
    
    <System.Xml.Serialization.XmlElementAttribute("auswahl_artDerKostenforderung")>  _
    Public Property auswahl_artDerKostenforderung() As TypeZVSTRForderungsaufstellungGewoehnlicheForderungIiititulierteKostenNebenforderungenAuswahl_artDerKostenforderung()
        Get
            Return Me.mauswahl_artDerKostenforderung
        End Get
        Set
            Me.mauswahl_artDerKostenforderung = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("freieEingabe")>  _
    Public Property freieEingabe() As TypeZVSTRFreieEingabe()
        Get
            Return Me.mfreieEingabe
        End Get
        Set
            Me.mfreieEingabe = value
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            ' The serializer is created on first access and kept in the shared field, so every
            ' instance and every Serialize, Deserialize and LoadFromFile call reuses one
            ' serializer for this type.
            If (_serializerXml Is Nothing) Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRForderungsaufstellungGewoehnlicheForderungIiititulierteKostenNebenforderungen))
            End If
            Return _serializerXml
        End Get
    End Property
    
    Private Shared _serializerXml As XmlSerializer
End Class
