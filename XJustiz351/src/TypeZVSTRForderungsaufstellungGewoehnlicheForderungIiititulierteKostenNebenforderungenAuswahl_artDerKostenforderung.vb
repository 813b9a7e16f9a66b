' Wraps one cost claim that can appear under any of three XML element names, all carrying the same
' TypeZVSTRKostenforderung content, and converts itself to and from XML text, streams and files.
' The type alone cannot tell the three elements apart, so Item is paired with ItemElementName. The
' serializer reads ItemElementName to choose the element name when writing and sets it from the
' element it finds when reading. A flag that the ItemElementName setter raises feeds
' ShouldSerializeItemElementName. All conversions share one XmlSerializer that is built on first
' use.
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
Public Class TypeZVSTRForderungsaufstellungGewoehnlicheForderungIiititulierteKostenNebenforderungenAuswahl_artDerKostenforderung
    
    ''' <summary>
    ''' This flag becomes True on any assignment to ItemElementName and is never reset, so
    ''' ShouldSerializeItemElementName then reports True even when the assigned value is
    ''' festgesetzteKosten.
    ''' </summary>
    Private _shouldSerializeItemElementName As Boolean
    
    Private mitem As TypeZVSTRKostenforderung
    
    ''' <summary>
    ''' Until it is assigned, this field holds the enum's default value;
    ''' ShouldSerializeItemElementName compares it against festgesetzteKosten.
    ''' </summary>
    Private mitemElementName As ItemChoiceType3
    
    #Region "Serialize/Deserialize"
    
    '<summary>
    '  Serializes current TypeZVSTRForderungsaufstellungGewoehnlicheForderungIiititulierteKostenNebenforderungenAuswahl_artDerKostenforderung object (should be used in derived classes to ensure valid serialization)
    ' </summary>
    Public Overridable Function Serialize() As String
        Dim r As System.IO.StreamReader = Nothing
        Dim m As System.IO.MemoryStream = Nothing
        Try 
            m = New System.IO.MemoryStream
            ' Output is indented with one attribute per line, and Item appears under whichever of
            ' its three element names ItemElementName selects.
            Dim writer As XmlWriter = XmlWriter.Create(m, New XmlWriterSettings() With {
                                                       .Indent = True,
                                                       .IndentChars = "  ",
                                                       .NewLineOnAttributes = True
                                                       })
            
            ' Serializes current TypeZVSTRForderungsaufstellungGewoehnlicheForderungIiititulierteKostenNebenforderungenAuswahl_artDerKostenforderung object into XML document
            SerializerXml.Serialize(writer, Me)
            
            ' Reads XML document from the memory stream
            m.Seek(0, System.IO.SeekOrigin.Begin)
            ' This reader starts at the beginning because the memory stream was rewound on the
            ' line above; disposing it also disposes m.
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
    '  Deserializes TypeZVSTRForderungsaufstellungGewoehnlicheForderungIiititulierteKostenNebenforderungenAuswahl_artDerKostenforderung object
    ' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As TypeZVSTRForderungsaufstellungGewoehnlicheForderungIiititulierteKostenNebenforderungenAuswahl_artDerKostenforderung, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        ' Both outputs are cleared before the attempt, so a failed parse always returns False with
        ' obj Nothing and the cause in exception.
        obj = Nothing
        Try 
            obj = TypeZVSTRForderungsaufstellungGewoehnlicheForderungIiititulierteKostenNebenforderungenAuswahl_artDerKostenforderung.Deserialize(input)
            Deserialize = true
        Catch ex As System.Exception
            exception = ex
            Deserialize = false
        End Try
    End Function
    
    ''' <summary>
    ''' Convenience form that drops the exception and keeps only the success flag and obj.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As TypeZVSTRForderungsaufstellungGewoehnlicheForderungIiititulierteKostenNebenforderungenAuswahl_artDerKostenforderung) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    Public Shared Function Deserialize(input As String) As TypeZVSTRForderungsaufstellungGewoehnlicheForderungIiititulierteKostenNebenforderungenAuswahl_artDerKostenforderung
        Dim stringReader As System.IO.StringReader = Nothing
        Try 
            stringReader = New StringReader(input)
            ' After this call, Item holds the parsed cost claim and ItemElementName records which
            ' of the three element names it came from.
            Deserialize = CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)),TypeZVSTRForderungsaufstellungGewoehnlicheForderungIiititulierteKostenNebenforderungenAuswahl_artDerKostenforderung)
        Finally
            If Not (stringReader) Is Nothing Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Reads from the stream's current position and leaves closing the stream to the caller.
    ''' </summary>
    Public Shared Function Deserialize(s As Stream) As TypeZVSTRForderungsaufstellungGewoehnlicheForderungIiititulierteKostenNebenforderungenAuswahl_artDerKostenforderung
        Deserialize = CType(SerializerXml.Deserialize(s),TypeZVSTRForderungsaufstellungGewoehnlicheForderungIiititulierteKostenNebenforderungenAuswahl_artDerKostenforderung)
    End Function
    
    '<summary>
    '  Saves current TypeZVSTRForderungsaufstellungGewoehnlicheForderungIiititulierteKostenNebenforderungenAuswahl_artDerKostenforderung object into file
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
            ' Serialization runs before the file is opened, so a failure here leaves an existing
            ' file unchanged.
            Dim xmlString As String = Serialize
            Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            ' Creates the target file or overwrites an existing one, writing UTF-8 text.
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
    '  Loads TypeZVSTRForderungsaufstellungGewoehnlicheForderungIiititulierteKostenNebenforderungenAuswahl_artDerKostenforderung object from file
    ' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeZVSTRForderungsaufstellungGewoehnlicheForderungIiititulierteKostenNebenforderungenAuswahl_artDerKostenforderung, ByRef exception As System.Exception) As Boolean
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
    
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeZVSTRForderungsaufstellungGewoehnlicheForderungIiititulierteKostenNebenforderungenAuswahl_artDerKostenforderung) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(fileName As String) As TypeZVSTRForderungsaufstellungGewoehnlicheForderungIiititulierteKostenNebenforderungenAuswahl_artDerKostenforderung
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try 
            ' Opens the file read-only and requires it to exist; a missing file throws, and the
            ' three-argument overload turns that into False.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            ' Parsing starts only after both the reader and the file have been closed.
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
    
    ''' <summary>
    ''' All three element names map to the same type, so the serializer cannot pick a name from
    ''' Item's type; XmlChoiceIdentifier makes it read ItemElementName instead. Example: a cost
    ''' claim assigned to Item with ItemElementName set to titulierteVorgerichtlicheKosten is
    ''' written as a titulierteVorgerichtlicheKosten element. When reading, the element name sets
    ''' ItemElementName in the same way.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("festgesetzteKosten", GetType(TypeZVSTRKostenforderung)), _
     System.Xml.Serialization.XmlElementAttribute("kostenDesMahnverfahrens.vollstreckungsbescheid", GetType(TypeZVSTRKostenforderung)), _
     System.Xml.Serialization.XmlElementAttribute("titulierteVorgerichtlicheKosten", GetType(TypeZVSTRKostenforderung)), _
     System.Xml.Serialization.XmlChoiceIdentifierAttribute("ItemElementName")> _
    Public Property Item() As TypeZVSTRKostenforderung
        Get
            Return Me.mitem
        End Get
        Set
            Me.mitem = value
        End Set
    End Property
    
    ''' <summary>
    ''' Ignored as an element of its own; it only steers which element name Item is written under.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property ItemElementName() As ItemChoiceType3
        Get
            Return Me.mitemElementName
        End Get
        Set
            Me.mitemElementName = value
            ' Records that a caller chose the element name explicitly, even when the chosen value
            ' equals festgesetzteKosten.
            Me._shouldSerializeItemElementName = true
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                ' Built once on first use and shared by every instance of this type.
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRForderungsaufstellungGewoehnlicheForderungIiititulierteKostenNebenforderungenAuswahl_artDerKostenforderung))
            End If
            Return _serializerXml
        End Get
    End Property
    
    Private Shared _serializerXml As XmlSerializer
    
    ''' <summary>
    ''' Returns True once the setter has run. Otherwise it returns True only when the stored value
    ''' differs from festgesetzteKosten. Example: assigning festgesetzteKosten still gives True
    ''' because of the flag, while the same value left unassigned gives False.
    ''' </summary>
    Public Overridable Function ShouldSerializeItemElementName() As Boolean
        If (Me._shouldSerializeItemElementName) Then
            Return true
        End If
        
        Return (Me.mitemElementName <> ItemChoiceType3.festgesetzteKosten)
    End Function
    
    ''' <summary>
    ''' XmlSerializer calls this to decide whether to write Item; when Item is Nothing, no cost
    ''' element is written at all.
    ''' </summary>
    Public Overridable Function ShouldSerializeItem() As Boolean
        Return Not (Object.Equals(Me.mitem,Nothing))
    End Function
End Class
