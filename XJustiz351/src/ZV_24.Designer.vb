Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO


<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckung
    
    Private _shouldSerializebisherigeVollstreckungskostenanlage As Boolean
    
    Private mbisherigeVollstreckungskostenanlage As Decimal
    
    Private mkostenDesVerfahrens() As TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungKostenDesVerfahrens
    
    Private msonstigeKosten() As TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungSonstigeKosten
    
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    <System.Xml.Serialization.XmlElementAttribute("bisherigeVollstreckungskosten.anlage")>  _
    Public Property bisherigeVollstreckungskostenanlage() As Decimal
        Get
            Return Me.mbisherigeVollstreckungskostenanlage
        End Get
        Set
            Me.mbisherigeVollstreckungskostenanlage = value
            _shouldSerializebisherigeVollstreckungskostenanlage = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("kostenDesVerfahrens")>  _
    Public Property kostenDesVerfahrens() As TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungKostenDesVerfahrens()
        Get
            Return Me.mkostenDesVerfahrens
        End Get
        Set
            Me.mkostenDesVerfahrens = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("sonstigeKosten")>  _
    Public Property sonstigeKosten() As TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungSonstigeKosten()
        Get
            Return Me.msonstigeKosten
        End Get
        Set
            Me.msonstigeKosten = value
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckung))
            End If
            Return _serializerXml
        End Get
    End Property
    
    Public Overridable Function ShouldSerializebisherigeVollstreckungskostenanlage() As Boolean
        Return _shouldSerializebisherigeVollstreckungskostenanlage
    End Function
    
    Public Overridable Function Serialize() As String
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ms = new MemoryStream()
            Dim settings As XmlWriterSettings = new XmlWriterSettings()
            settings.Indent = true
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = true
            Dim writer As XmlWriter = XmlWriter.Create(ms, settings)
            SerializerXml.Serialize(writer, Me)
            ms.Seek(0, SeekOrigin.Begin)
            sr = new StreamReader(ms)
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
    
    '''<summary>
    '''Deserializes workflow markup into an TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckung object
    '''</summary>
    '''<param name="input">string workflow markup to deserialize</param>
    '''<param name="obj">Output TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckung object</param>
    '''<param name="exception">output Exception value if deserialize failed</param>
    '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckung, ByRef exception As System.Exception) As Boolean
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
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckung) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckung
        Dim sr As System.IO.StringReader = Nothing
        Try 
            sr = New System.IO.StringReader(input)
            Return CType(SerializerXml.Deserialize(Xml.XmlReader.Create(sr)),TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckung)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckung
        Return CType(SerializerXml.Deserialize(s),TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckung)
    End Function
    
    '''<summary>
    '''Serializes current TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckung object into file
    '''</summary>
    '''<param name="fileName">full path of outupt xml file</param>
    '''<param name="exception">output Exception value if failed</param>
    '''<returns>true if can serialize and save into file; otherwise, false</returns>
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
    
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try 
            Dim xml As String = Serialize()
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            sw = xmlFile.CreateText()
            sw.WriteLine(xml)
            sw.Close()
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose
            End If
        End Try
    End Sub
    
    '''<summary>
    '''Deserializes xml markup from file into an TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckung object
    '''</summary>
    '''<param name="fileName">string xml file to load and deserialize</param>
    '''<param name="obj">Output TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckung object</param>
    '''<param name="exception">output Exception value if deserialize failed</param>
    '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckung, ByRef exception As System.Exception) As Boolean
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
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckung) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckung
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            fs = new FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = new StreamReader(fs)
            Dim xml As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            Return Deserialize(xml)
        Finally
            If (Not (fs) Is Nothing) Then
                fs.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungKostenDesVerfahrens
    
    Private _shouldSerializeinkassokostenanlage As Boolean
    
    Private _shouldSerializegerichtskosten As Boolean
    
    Private mgerichtskosten As Decimal
    
    Private manwaltskostengemaessRVG As TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVG
    
    Private minkassokostenanlage As Decimal
    
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungKostenDesVerfahrens))
            End If
            Return _serializerXml
        End Get
    End Property
    
    Public Property gerichtskosten() As Decimal
        Get
            Return Me.mgerichtskosten
        End Get
        Set
            Me.mgerichtskosten = value
            _shouldSerializegerichtskosten = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("anwaltskosten.gemaessRVG")>  _
    Public Property anwaltskostengemaessRVG() As TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVG
        Get
            Return Me.manwaltskostengemaessRVG
        End Get
        Set
            Me.manwaltskostengemaessRVG = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("inkassokosten.anlage")>  _
    Public Property inkassokostenanlage() As Decimal
        Get
            Return Me.minkassokostenanlage
        End Get
        Set
            Me.minkassokostenanlage = value
            _shouldSerializeinkassokostenanlage = true
        End Set
    End Property
    
    Public Overridable Function ShouldSerializegerichtskosten() As Boolean
        Return _shouldSerializegerichtskosten
    End Function
    
    Public Overridable Function ShouldSerializeinkassokostenanlage() As Boolean
        Return _shouldSerializeinkassokostenanlage
    End Function
    
    Public Overridable Function ShouldSerializeanwaltskostengemaessRVG() As Boolean
        Return Not(System.Object.Equals(Me.manwaltskostengemaessRVG, Nothing))
    End Function
    
    Public Overridable Function Serialize() As String
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ms = new MemoryStream()
            Dim settings As XmlWriterSettings = new XmlWriterSettings()
            settings.Indent = true
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = true
            Dim writer As XmlWriter = XmlWriter.Create(ms, settings)
            SerializerXml.Serialize(writer, Me)
            ms.Seek(0, SeekOrigin.Begin)
            sr = new StreamReader(ms)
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
    
    '''<summary>
    '''Deserializes workflow markup into an TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungKostenDesVerfahrens object
    '''</summary>
    '''<param name="input">string workflow markup to deserialize</param>
    '''<param name="obj">Output TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungKostenDesVerfahrens object</param>
    '''<param name="exception">output Exception value if deserialize failed</param>
    '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungKostenDesVerfahrens, ByRef exception As System.Exception) As Boolean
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
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungKostenDesVerfahrens) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungKostenDesVerfahrens
        Dim sr As System.IO.StringReader = Nothing
        Try 
            sr = New System.IO.StringReader(input)
            Return CType(SerializerXml.Deserialize(Xml.XmlReader.Create(sr)),TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungKostenDesVerfahrens)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungKostenDesVerfahrens
        Return CType(SerializerXml.Deserialize(s),TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungKostenDesVerfahrens)
    End Function
    
    '''<summary>
    '''Serializes current TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungKostenDesVerfahrens object into file
    '''</summary>
    '''<param name="fileName">full path of outupt xml file</param>
    '''<param name="exception">output Exception value if failed</param>
    '''<returns>true if can serialize and save into file; otherwise, false</returns>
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
    
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try 
            Dim xml As String = Serialize()
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            sw = xmlFile.CreateText()
            sw.WriteLine(xml)
            sw.Close()
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose
            End If
        End Try
    End Sub
    
    '''<summary>
    '''Deserializes xml markup from file into an TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungKostenDesVerfahrens object
    '''</summary>
    '''<param name="fileName">string xml file to load and deserialize</param>
    '''<param name="obj">Output TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungKostenDesVerfahrens object</param>
    '''<param name="exception">output Exception value if deserialize failed</param>
    '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungKostenDesVerfahrens, ByRef exception As System.Exception) As Boolean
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
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungKostenDesVerfahrens) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungKostenDesVerfahrens
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            fs = new FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = new StreamReader(fs)
            Dim xml As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            Return Deserialize(xml)
        Finally
            If (Not (fs) Is Nothing) Then
                fs.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVG
    
    Private _shouldSerializezwischensummeRechtsanwaltskostenInEuro As Boolean
    
    Private _shouldSerializeumsatzsteuer As Boolean
    
    Private _shouldSerializeauslagenpauschale As Boolean
    
    Private _shouldSerializeverfahrensgebuehr As Boolean
    
    Private _shouldSerializeanwaltskostengegenstandswert As Boolean
    
    Private manwaltskostengegenstandswert As Decimal
    
    Private mverfahrensgebuehr As Decimal
    
    Private mauslagenpauschale As Decimal
    
    Private mweitereAuslagen() As TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVGWeitereAuslagen
    
    Private mumsatzsteuer As Decimal
    
    Private mzwischensummeRechtsanwaltskostenInEuro As Decimal
    
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    <System.Xml.Serialization.XmlElementAttribute("anwaltskosten.gegenstandswert")>  _
    Public Property anwaltskostengegenstandswert() As Decimal
        Get
            Return Me.manwaltskostengegenstandswert
        End Get
        Set
            Me.manwaltskostengegenstandswert = value
            _shouldSerializeanwaltskostengegenstandswert = true
        End Set
    End Property
    
    Public Property verfahrensgebuehr() As Decimal
        Get
            Return Me.mverfahrensgebuehr
        End Get
        Set
            Me.mverfahrensgebuehr = value
            _shouldSerializeverfahrensgebuehr = true
        End Set
    End Property
    
    Public Property auslagenpauschale() As Decimal
        Get
            Return Me.mauslagenpauschale
        End Get
        Set
            Me.mauslagenpauschale = value
            _shouldSerializeauslagenpauschale = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("weitereAuslagen")>  _
    Public Property weitereAuslagen() As TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVGWeitereAuslagen()
        Get
            Return Me.mweitereAuslagen
        End Get
        Set
            Me.mweitereAuslagen = value
        End Set
    End Property
    
    Public Property umsatzsteuer() As Decimal
        Get
            Return Me.mumsatzsteuer
        End Get
        Set
            Me.mumsatzsteuer = value
            _shouldSerializeumsatzsteuer = true
        End Set
    End Property
    
    Public Property zwischensummeRechtsanwaltskostenInEuro() As Decimal
        Get
            Return Me.mzwischensummeRechtsanwaltskostenInEuro
        End Get
        Set
            Me.mzwischensummeRechtsanwaltskostenInEuro = value
            _shouldSerializezwischensummeRechtsanwaltskostenInEuro = true
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVG))
            End If
            Return _serializerXml
        End Get
    End Property
    
    Public Overridable Function ShouldSerializeanwaltskostengegenstandswert() As Boolean
        Return _shouldSerializeanwaltskostengegenstandswert
    End Function
    
    Public Overridable Function ShouldSerializeverfahrensgebuehr() As Boolean
        Return _shouldSerializeverfahrensgebuehr
    End Function
    
    Public Overridable Function ShouldSerializeauslagenpauschale() As Boolean
        Return _shouldSerializeauslagenpauschale
    End Function
    
    Public Overridable Function ShouldSerializeumsatzsteuer() As Boolean
        Return _shouldSerializeumsatzsteuer
    End Function
    
    Public Overridable Function ShouldSerializezwischensummeRechtsanwaltskostenInEuro() As Boolean
        Return _shouldSerializezwischensummeRechtsanwaltskostenInEuro
    End Function
    
    Public Overridable Function Serialize() As String
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ms = new MemoryStream()
            Dim settings As XmlWriterSettings = new XmlWriterSettings()
            settings.Indent = true
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = true
            Dim writer As XmlWriter = XmlWriter.Create(ms, settings)
            SerializerXml.Serialize(writer, Me)
            ms.Seek(0, SeekOrigin.Begin)
            sr = new StreamReader(ms)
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
    
    '''<summary>
    '''Deserializes workflow markup into an TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVG object
    '''</summary>
    '''<param name="input">string workflow markup to deserialize</param>
    '''<param name="obj">Output TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVG object</param>
    '''<param name="exception">output Exception value if deserialize failed</param>
    '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVG, ByRef exception As System.Exception) As Boolean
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
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVG) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVG
        Dim sr As System.IO.StringReader = Nothing
        Try 
            sr = New System.IO.StringReader(input)
            Return CType(SerializerXml.Deserialize(Xml.XmlReader.Create(sr)),TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVG)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVG
        Return CType(SerializerXml.Deserialize(s),TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVG)
    End Function
    
    '''<summary>
    '''Serializes current TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVG object into file
    '''</summary>
    '''<param name="fileName">full path of outupt xml file</param>
    '''<param name="exception">output Exception value if failed</param>
    '''<returns>true if can serialize and save into file; otherwise, false</returns>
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
    
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try 
            Dim xml As String = Serialize()
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            sw = xmlFile.CreateText()
            sw.WriteLine(xml)
            sw.Close()
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose
            End If
        End Try
    End Sub
    
    '''<summary>
    '''Deserializes xml markup from file into an TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVG object
    '''</summary>
    '''<param name="fileName">string xml file to load and deserialize</param>
    '''<param name="obj">Output TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVG object</param>
    '''<param name="exception">output Exception value if deserialize failed</param>
    '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVG, ByRef exception As System.Exception) As Boolean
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
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVG) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeZVSTRForderungsaufstellungGewoehnlicheForderungIvkostenZwangsvollstreckungKostenDesVerfahrensAnwaltskostengemaessRVG
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            fs = new FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = new StreamReader(fs)
            Dim xml As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            Return Deserialize(xml)
        Finally
            If (Not (fs) Is Nothing) Then
                fs.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
End Class
