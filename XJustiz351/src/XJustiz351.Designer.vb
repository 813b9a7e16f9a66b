Imports System.Xml.Serialization
Imports System.IO
Imports System.Xml


<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.GDS.Aktenzeichenart", [Namespace]:="http://www.xjustiz.de")>  _
Public Class CodeGDSAktenzeichenart
    Inherits Code
    
    Private Shared _serializerXml As XmlSerializer
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(CodeGDSAktenzeichenart))
            End If
            Return _serializerXml
        End Get
    End Property
    
    Public Overridable Shadows Function Serialize() As String
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try 
            ms = New MemoryStream
            Dim xws As XmlWriterSettings = New XmlWriterSettings
            xws.Indent = true
            xws.IndentChars = "  "
            xws.NewLineOnAttributes = true
            Dim xw As XmlWriter = XmlWriter.Create(ms, xws)
            SerializerXml.Serialize(xw, Me)
            ms.Seek(0, SeekOrigin.Begin)
            sr = New StreamReader(ms)
            Return sr.ReadToEnd
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
            If (Not (ms) Is Nothing) Then
                ms.Dispose
            End If
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGDSAktenzeichenart, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = CodeGDSAktenzeichenart.Deserialize(input)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGDSAktenzeichenart) As Boolean
        Dim exception As Exception = Nothing
        Return CodeGDSAktenzeichenart.Deserialize(input, obj, exception)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As CodeGDSAktenzeichenart
        Dim sr As StringReader = Nothing
        Try 
            sr = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)),CodeGDSAktenzeichenart)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal s As Stream) As CodeGDSAktenzeichenart
        Return CType(SerializerXml.Deserialize(s),CodeGDSAktenzeichenart)
    End Function
    
    Public Overridable Shadows Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try 
            Me.SaveToFile(fileName)
            Return true
        Catch e As Exception
            exception = e
            Return false
        End Try
    End Function
    
    Public Overridable Shadows Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try 
            Dim xmlString As String = Serialize
            Dim fi As FileInfo = New FileInfo(fileName)
            sw = fi.CreateText
            sw.WriteLine(xmlString)
            sw.Close
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose
            End If
        End Try
    End Sub
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSAktenzeichenart, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = CodeGDSAktenzeichenart.LoadFromFile(fileName)
            Return true
        Catch e As Exception
            exception = e
            Return false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSAktenzeichenart) As Boolean
        Dim exception As Exception = Nothing
        Return CodeGDSAktenzeichenart.LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As CodeGDSAktenzeichenart
        Dim sr As StreamReader = Nothing
        Dim fs As FileStream = Nothing
        Try 
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            fs.Close
            Return CodeGDSAktenzeichenart.Deserialize(xmlString)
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
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.GDS.Aktentyp", [Namespace]:="http://www.xjustiz.de")>  _
Public Class CodeGDSAktentyp
    Inherits Code
    
    Private Shared _serializerXml As XmlSerializer
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(CodeGDSAktentyp))
            End If
            Return _serializerXml
        End Get
    End Property
    
    Public Overridable Shadows Function Serialize() As String
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try 
            ms = New MemoryStream
            Dim xws As XmlWriterSettings = New XmlWriterSettings
            xws.Indent = true
            xws.IndentChars = "  "
            xws.NewLineOnAttributes = true
            Dim xw As XmlWriter = XmlWriter.Create(ms, xws)
            SerializerXml.Serialize(xw, Me)
            ms.Seek(0, SeekOrigin.Begin)
            sr = New StreamReader(ms)
            Return sr.ReadToEnd
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
            If (Not (ms) Is Nothing) Then
                ms.Dispose
            End If
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGDSAktentyp, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = CodeGDSAktentyp.Deserialize(input)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGDSAktentyp) As Boolean
        Dim exception As Exception = Nothing
        Return CodeGDSAktentyp.Deserialize(input, obj, exception)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As CodeGDSAktentyp
        Dim sr As StringReader = Nothing
        Try 
            sr = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)),CodeGDSAktentyp)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal s As Stream) As CodeGDSAktentyp
        Return CType(SerializerXml.Deserialize(s),CodeGDSAktentyp)
    End Function
    
    Public Overridable Shadows Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try 
            Me.SaveToFile(fileName)
            Return true
        Catch e As Exception
            exception = e
            Return false
        End Try
    End Function
    
    Public Overridable Shadows Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try 
            Dim xmlString As String = Serialize
            Dim fi As FileInfo = New FileInfo(fileName)
            sw = fi.CreateText
            sw.WriteLine(xmlString)
            sw.Close
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose
            End If
        End Try
    End Sub
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSAktentyp, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = CodeGDSAktentyp.LoadFromFile(fileName)
            Return true
        Catch e As Exception
            exception = e
            Return false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSAktentyp) As Boolean
        Dim exception As Exception = Nothing
        Return CodeGDSAktentyp.LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As CodeGDSAktentyp
        Dim sr As StreamReader = Nothing
        Dim fs As FileStream = Nothing
        Try 
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            fs.Close
            Return CodeGDSAktentyp.Deserialize(xmlString)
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
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.GDS.Aktenreferenzart", [Namespace]:="http://www.xjustiz.de")>  _
Public Class CodeGDSAktenreferenzart
    Inherits Code
    
    Private Shared _serializerXml As XmlSerializer
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(CodeGDSAktenreferenzart))
            End If
            Return _serializerXml
        End Get
    End Property
    
    Public Overridable Shadows Function Serialize() As String
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try 
            ms = New MemoryStream
            Dim xws As XmlWriterSettings = New XmlWriterSettings
            xws.Indent = true
            xws.IndentChars = "  "
            xws.NewLineOnAttributes = true
            Dim xw As XmlWriter = XmlWriter.Create(ms, xws)
            SerializerXml.Serialize(xw, Me)
            ms.Seek(0, SeekOrigin.Begin)
            sr = New StreamReader(ms)
            Return sr.ReadToEnd
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
            If (Not (ms) Is Nothing) Then
                ms.Dispose
            End If
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGDSAktenreferenzart, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = CodeGDSAktenreferenzart.Deserialize(input)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGDSAktenreferenzart) As Boolean
        Dim exception As Exception = Nothing
        Return CodeGDSAktenreferenzart.Deserialize(input, obj, exception)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As CodeGDSAktenreferenzart
        Dim sr As StringReader = Nothing
        Try 
            sr = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)),CodeGDSAktenreferenzart)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal s As Stream) As CodeGDSAktenreferenzart
        Return CType(SerializerXml.Deserialize(s),CodeGDSAktenreferenzart)
    End Function
    
    Public Overridable Shadows Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try 
            Me.SaveToFile(fileName)
            Return true
        Catch e As Exception
            exception = e
            Return false
        End Try
    End Function
    
    Public Overridable Shadows Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try 
            Dim xmlString As String = Serialize
            Dim fi As FileInfo = New FileInfo(fileName)
            sw = fi.CreateText
            sw.WriteLine(xmlString)
            sw.Close
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose
            End If
        End Try
    End Sub
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSAktenreferenzart, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = CodeGDSAktenreferenzart.LoadFromFile(fileName)
            Return true
        Catch e As Exception
            exception = e
            Return false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSAktenreferenzart) As Boolean
        Dim exception As Exception = Nothing
        Return CodeGDSAktenreferenzart.LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As CodeGDSAktenreferenzart
        Dim sr As StreamReader = Nothing
        Dim fs As FileStream = Nothing
        Try 
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            fs.Close
            Return CodeGDSAktenreferenzart.Deserialize(xmlString)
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
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.Fehler.Typ4", [Namespace]:="http://www.xjustiz.de")>  _
Public Class CodeFehlerTyp4
    Inherits Code
    
    Private Shared _serializerXml As XmlSerializer
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(CodeFehlerTyp4))
            End If
            Return _serializerXml
        End Get
    End Property
    
    Public Overridable Shadows Function Serialize() As String
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try 
            ms = New MemoryStream
            Dim xws As XmlWriterSettings = New XmlWriterSettings
            xws.Indent = true
            xws.IndentChars = "  "
            xws.NewLineOnAttributes = true
            Dim xw As XmlWriter = XmlWriter.Create(ms, xws)
            SerializerXml.Serialize(xw, Me)
            ms.Seek(0, SeekOrigin.Begin)
            sr = New StreamReader(ms)
            Return sr.ReadToEnd
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
            If (Not (ms) Is Nothing) Then
                ms.Dispose
            End If
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeFehlerTyp4, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = CodeFehlerTyp4.Deserialize(input)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeFehlerTyp4) As Boolean
        Dim exception As Exception = Nothing
        Return CodeFehlerTyp4.Deserialize(input, obj, exception)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As CodeFehlerTyp4
        Dim sr As StringReader = Nothing
        Try 
            sr = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)),CodeFehlerTyp4)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal s As Stream) As CodeFehlerTyp4
        Return CType(SerializerXml.Deserialize(s),CodeFehlerTyp4)
    End Function
    
    Public Overridable Shadows Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try 
            Me.SaveToFile(fileName)
            Return true
        Catch e As Exception
            exception = e
            Return false
        End Try
    End Function
    
    Public Overridable Shadows Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try 
            Dim xmlString As String = Serialize
            Dim fi As FileInfo = New FileInfo(fileName)
            sw = fi.CreateText
            sw.WriteLine(xmlString)
            sw.Close
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose
            End If
        End Try
    End Sub
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeFehlerTyp4, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = CodeFehlerTyp4.LoadFromFile(fileName)
            Return true
        Catch e As Exception
            exception = e
            Return false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeFehlerTyp4) As Boolean
        Dim exception As Exception = Nothing
        Return CodeFehlerTyp4.LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As CodeFehlerTyp4
        Dim sr As StreamReader = Nothing
        Dim fs As FileStream = Nothing
        Try 
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            fs.Close
            Return CodeFehlerTyp4.Deserialize(xmlString)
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
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Type.GDS.Xdomea.AnwendungsspezifischeErweiterungType", [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeGDSXdomeaAnwendungsspezifischeErweiterungType
    
    Private _shouldSerializeversionsdatum As Boolean
    
    Private mkennung As String
    
    Private mname As String
    
    Private mbeschreibung As String
    
    Private mversionsnummer As String
    
    Private mversionsdatum As Date
    
    Private mfeldgruppe() As TypeGDSXdomeaFeldgruppeType
    
    Private mfeld() As TypeGDSXdomeaFeldType
    
    Private Shared _serializerXml As XmlSerializer
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Property kennung() As String
        Get
            Return Me.mkennung
        End Get
        Set
            Me.mkennung = value
        End Set
    End Property
    
    Public Property name() As String
        Get
            Return Me.mname
        End Get
        Set
            Me.mname = value
        End Set
    End Property
    
    Public Property beschreibung() As String
        Get
            Return Me.mbeschreibung
        End Get
        Set
            Me.mbeschreibung = value
        End Set
    End Property
    
    Public Property versionsnummer() As String
        Get
            Return Me.mversionsnummer
        End Get
        Set
            Me.mversionsnummer = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property versionsdatum() As Date
        Get
            Return Me.mversionsdatum
        End Get
        Set
            Me.mversionsdatum = value
            _shouldSerializeversionsdatum = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("feldgruppe")>  _
    Public Property feldgruppe() As TypeGDSXdomeaFeldgruppeType()
        Get
            Return Me.mfeldgruppe
        End Get
        Set
            Me.mfeldgruppe = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("feld")>  _
    Public Property feld() As TypeGDSXdomeaFeldType()
        Get
            Return Me.mfeld
        End Get
        Set
            Me.mfeld = value
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeGDSXdomeaAnwendungsspezifischeErweiterungType))
            End If
            Return _serializerXml
        End Get
    End Property
    
    Public Overridable Function ShouldSerializeversionsdatum() As Boolean
        Return _shouldSerializeversionsdatum
    End Function
    
    Public Overridable Function ShouldSerializekennung() As Boolean
        Return Not String.IsNullOrEmpty(kennung)
    End Function
    
    Public Overridable Function ShouldSerializename() As Boolean
        Return Not String.IsNullOrEmpty(name)
    End Function
    
    Public Overridable Function ShouldSerializebeschreibung() As Boolean
        Return Not String.IsNullOrEmpty(beschreibung)
    End Function
    
    Public Overridable Function ShouldSerializeversionsnummer() As Boolean
        Return Not String.IsNullOrEmpty(versionsnummer)
    End Function
    
    Public Overridable Function Serialize() As String
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try 
            ms = New MemoryStream
            Dim xws As XmlWriterSettings = New XmlWriterSettings
            xws.Indent = true
            xws.IndentChars = "  "
            xws.NewLineOnAttributes = true
            Dim xw As XmlWriter = XmlWriter.Create(ms, xws)
            SerializerXml.Serialize(xw, Me)
            ms.Seek(0, SeekOrigin.Begin)
            sr = New StreamReader(ms)
            Return sr.ReadToEnd
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
            If (Not (ms) Is Nothing) Then
                ms.Dispose
            End If
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSXdomeaAnwendungsspezifischeErweiterungType, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = TypeGDSXdomeaAnwendungsspezifischeErweiterungType.Deserialize(input)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSXdomeaAnwendungsspezifischeErweiterungType) As Boolean
        Dim exception As Exception = Nothing
        Return TypeGDSXdomeaAnwendungsspezifischeErweiterungType.Deserialize(input, obj, exception)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As TypeGDSXdomeaAnwendungsspezifischeErweiterungType
        Dim sr As StringReader = Nothing
        Try 
            sr = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)),TypeGDSXdomeaAnwendungsspezifischeErweiterungType)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal s As Stream) As TypeGDSXdomeaAnwendungsspezifischeErweiterungType
        Return CType(SerializerXml.Deserialize(s),TypeGDSXdomeaAnwendungsspezifischeErweiterungType)
    End Function
    
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try 
            Me.SaveToFile(fileName)
            Return true
        Catch e As Exception
            exception = e
            Return false
        End Try
    End Function
    
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try 
            Dim xmlString As String = Serialize
            Dim fi As FileInfo = New FileInfo(fileName)
            sw = fi.CreateText
            sw.WriteLine(xmlString)
            sw.Close
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose
            End If
        End Try
    End Sub
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSXdomeaAnwendungsspezifischeErweiterungType, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = TypeGDSXdomeaAnwendungsspezifischeErweiterungType.LoadFromFile(fileName)
            Return true
        Catch e As Exception
            exception = e
            Return false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSXdomeaAnwendungsspezifischeErweiterungType) As Boolean
        Dim exception As Exception = Nothing
        Return TypeGDSXdomeaAnwendungsspezifischeErweiterungType.LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeGDSXdomeaAnwendungsspezifischeErweiterungType
        Dim sr As StreamReader = Nothing
        Dim fs As FileStream = Nothing
        Try 
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            fs.Close
            Return TypeGDSXdomeaAnwendungsspezifischeErweiterungType.Deserialize(xmlString)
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
