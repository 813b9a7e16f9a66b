Option Strict Off
Option Explicit On

Imports System.Xml
Imports System.Xml.XPath
Imports System.Xml.Serialization
Imports System.IO
Imports System.ComponentModel

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.xjustiz.de")>  _
Public Class nachrichtgdsfehler0005007FehlerAuswahl_fehlercode
    
    Private mitem As Code
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("anwendungsspezifischerFehler", GetType(CodeFehlerTyp4)),  _
     System.Xml.Serialization.XmlElementAttribute("auskunft.vollstreckungssachen.fehler", GetType(CodeGDSAuskunftVollstreckungssachenFehlerTyp3)),  _
     System.Xml.Serialization.XmlElementAttribute("fehlercode", GetType(CodeGDSFehlercodesTyp3)),  _
     System.Xml.Serialization.XmlElementAttribute("inso.iri.fehler", GetType(CodeGDSINSOIRIFehlercodeTyp3)),  _
     System.Xml.Serialization.XmlElementAttribute("vag.fehler", GetType(CodeGDSVAGFehlerTyp3))>  _
    Public Property Item() As Code
        Get
            Return Me.mitem
        End Get
        Set
            Me.mitem = value
        End Set
    End Property
    
#Region "Serialize/Deserialize"
    
    '''<summary>
    '''Серилизация
    '''</summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(nachrichtgdsfehler0005007FehlerAuswahl_fehlercode))
            End If
            Return _serializerXml
        End Get
    End Property
    
    Public Overridable Function ShouldSerializeItem() As Boolean
        Return Not (System.Object.Equals(Me.mitem, Nothing))
    End Function
    
    '''<summary>
    '''Method serializes this instance
    '''</summary>
    '''<returns>xml as string</returns>
    Public Overridable Function Serialize() As String
        Dim xml As String
        Dim read As StreamReader = Nothing
        Dim memoryStream As MemoryStream = Nothing
        Try
            memoryStream = New MemoryStream()
            Dim settings As XmlWriterSettings = New XmlWriterSettings()
            settings.Indent = true
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = true
            Dim writer As XmlWriter = XmlWriter.Create(memoryStream, settings)
            nachrichtgdsfehler0005007FehlerAuswahl_fehlercode.serializerXml.Serialize(writer, Me)
            memoryStream.Seek(0, SeekOrigin.Begin)
            read = New StreamReader(memoryStream)
            xml = read.ReadToEnd
        Finally
            If (Not (read) Is Nothing) Then
                read.Dispose
            End If
            If (Not (memoryStream) Is Nothing) Then
                memoryStream.Dispose
            End If
        End Try
        Return xml
    End Function
    
    '''<summary>
    '''Method deserializes the specified XML to an instance of this class
    '''</summary>
    '''<param name="input">xml as string</param>
    '''<param name="obj">object cointains a data</param>
    '''<param name="exception">exception, returns if the operation fails</param>
    '''<returns>true if the operation completes successfully, else false</returns>
    Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtgdsfehler0005007FehlerAuswahl_fehlercode, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = nachrichtgdsfehler0005007FehlerAuswahl_fehlercode.Deserialize(input)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    '''<summary>
    '''Method deserializes the specified XML to an instance of this class
    '''</summary>
    '''<param name="input">xml as string</param>
    '''<param name="obj">object cointains a data</param>
    '''<returns>true if the operation completes successfully, else false</returns>
    Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtgdsfehler0005007FehlerAuswahl_fehlercode) As Boolean
        Dim exception As System.Exception = Nothing
        Return nachrichtgdsfehler0005007FehlerAuswahl_fehlercode.Deserialize(input, obj, exception)
    End Function
    
    '''<summary>
    '''Method deserializes the specified XML to an instance of this class
    '''</summary>
    '''<param name="input">xml as string</param>
    '''<returns>object cointains a data</returns>
    Public Overloads Shared Function Deserialize(ByVal input As String) As nachrichtgdsfehler0005007FehlerAuswahl_fehlercode
        Dim read As StringReader = Nothing
        Try
            read = New StringReader(input)
            Return CType(nachrichtgdsfehler0005007FehlerAuswahl_fehlercode.serializerXml.Deserialize(XmlReader.Create(read)),nachrichtgdsfehler0005007FehlerAuswahl_fehlercode)
        Finally
            If (Not (read) Is Nothing) Then
                read.Dispose
            End If
        End Try
    End Function
    
    '''<summary>
    '''Method deserializes the specified XML to an instance of this class
    '''</summary>
    '''<param name="s">stream</param>
    '''<returns>object cointains a data</returns>
    Public Overloads Shared Function Deserialize(ByVal s As System.IO.Stream) As nachrichtgdsfehler0005007FehlerAuswahl_fehlercode
        Return CType(nachrichtgdsfehler0005007FehlerAuswahl_fehlercode.serializerXml.Deserialize(s),nachrichtgdsfehler0005007FehlerAuswahl_fehlercode)
    End Function
    
    '''<summary>
    '''Serilizes the current instance and save it into a file
    '''</summary>
    '''<param name="fileName">file name of the file, which will be loaded</param>
    '''<param name="exception">exception object, if the operation fails</param>
    '''<returns>true if the operation completes successfully, else false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            Me.SaveToFile(fileName)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    '''<summary>
    '''Serilizes the current instance and save it into a file
    '''</summary>
    '''<param name="fileName">file name of the file, which will be loaded</param>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            Dim xml As String = Me.Serialize
            Dim file As FileInfo = New FileInfo(fileName)
            streamWriter = file.CreateText
            streamWriter.WriteLine(xml)
            streamWriter.Close
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    '''<summary>
    '''Deserializes the specified XML and load data as object
    '''</summary>
    '''<param name="fileName">file name of the file, which will be loaded</param>
    '''<param name="obj">object contains the loaded data</param>
    '''<param name="exception">exception object, if the operation fails</param>
    '''<returns>true if the operation completes successfully, else false</returns>
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtgdsfehler0005007FehlerAuswahl_fehlercode, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = nachrichtgdsfehler0005007FehlerAuswahl_fehlercode.LoadFromFile(fileName)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    '''<summary>
    '''Deserializes the specified XML and load data as object
    '''</summary>
    '''<param name="fileName">file name of the file, which will be loaded</param>
    '''<param name="obj">object contains the loaded data</param>
    '''<returns>true if the operation completes successfully, else false</returns>
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtgdsfehler0005007FehlerAuswahl_fehlercode) As Boolean
        Dim exception As System.Exception = Nothing
        Return nachrichtgdsfehler0005007FehlerAuswahl_fehlercode.LoadFromFile(fileName, obj, exception)
    End Function
    
    '''<summary>
    '''Deserializes the specified XML and load data as object
    '''</summary>
    '''<param name="fileName">file name of the file, which will be loaded</param>
    '''<returns>object contains the loaded data</returns>
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String) As nachrichtgdsfehler0005007FehlerAuswahl_fehlercode
        Dim file As FileStream = Nothing
        Dim streamReader As StreamReader = Nothing
        Try
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            streamReader = New StreamReader(file)
            Dim xml As String = streamReader.ReadToEnd
            streamReader.Close
            file.Close
            Return nachrichtgdsfehler0005007FehlerAuswahl_fehlercode.Deserialize(xml)
        Finally
            If (Not (file) Is Nothing) Then
                file.Dispose
            End If
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose
            End If
        End Try
    End Function
    
#End Region
    
#Region "Поля сериализации (статические)"
    
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
#End Region
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.xjustiz.de"),  _
 System.Xml.Serialization.XmlRootAttribute("nachricht.zpo.auskunft.anschrift.1500001", Namespace:="http://www.xjustiz.de", IsNullable:=false)>  _
Public Class nachrichtzpoauskunftanschrift1500001
    
    Private mnachrichtenkopf As TypeGDSNachrichtenkopf
    
    Private mgrunddaten As TypeGDSGrunddaten
    
    Private mfachdaten As nachrichtzpoauskunftanschrift1500001Fachdaten
    
    '''<remarks/>
    <System.Xml.Serialization.XmlAttributeAttribute("schemaLocation", Namespace:="http://www.w3.org/2001/XMLSchema-instance")>  _
    Public SchemaLocation As String = "http://www.xjustiz.de xjustiz_1500_zpo_fremdauskunft_3_3.xsd"
    
    '''<remarks/>
    Public Property nachrichtenkopf() As TypeGDSNachrichtenkopf
        Get
            Return Me.mnachrichtenkopf
        End Get
        Set
            Me.mnachrichtenkopf = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property grunddaten() As TypeGDSGrunddaten
        Get
            Return Me.mgrunddaten
        End Get
        Set
            Me.mgrunddaten = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property fachdaten() As nachrichtzpoauskunftanschrift1500001Fachdaten
        Get
            Return Me.mfachdaten
        End Get
        Set
            Me.mfachdaten = value
        End Set
    End Property
    
#Region "Serialize/Deserialize"
    
    '''<summary>
    '''Серилизация
    '''</summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(nachrichtzpoauskunftanschrift1500001))
            End If
            Return _serializerXml
        End Get
    End Property
    
    Public Overridable Function ShouldSerializenachrichtenkopf() As Boolean
        Return Not (System.Object.Equals(Me.mnachrichtenkopf, Nothing))
    End Function
    
    Public Overridable Function ShouldSerializegrunddaten() As Boolean
        Return Not (System.Object.Equals(Me.mgrunddaten, Nothing))
    End Function
    
    Public Overridable Function ShouldSerializefachdaten() As Boolean
        Return Not (System.Object.Equals(Me.mfachdaten, Nothing))
    End Function
    
    '''<summary>
    '''Method serializes this instance
    '''</summary>
    '''<returns>xml as string</returns>
    Public Overridable Function Serialize() As String
        Dim xml As String
        Dim read As StreamReader = Nothing
        Dim memoryStream As MemoryStream = Nothing
        Try
            memoryStream = New MemoryStream()
            Dim settings As XmlWriterSettings = New XmlWriterSettings()
            settings.Indent = true
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = true
            Dim writer As XmlWriter = XmlWriter.Create(memoryStream, settings)
            nachrichtzpoauskunftanschrift1500001.serializerXml.Serialize(writer, Me)
            memoryStream.Seek(0, SeekOrigin.Begin)
            read = New StreamReader(memoryStream)
            xml = read.ReadToEnd
        Finally
            If (Not (read) Is Nothing) Then
                read.Dispose
            End If
            If (Not (memoryStream) Is Nothing) Then
                memoryStream.Dispose
            End If
        End Try
        Return xml
    End Function
    
    '''<summary>
    '''Method deserializes the specified XML to an instance of this class
    '''</summary>
    '''<param name="input">xml as string</param>
    '''<param name="obj">object cointains a data</param>
    '''<param name="exception">exception, returns if the operation fails</param>
    '''<returns>true if the operation completes successfully, else false</returns>
    Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzpoauskunftanschrift1500001, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = nachrichtzpoauskunftanschrift1500001.Deserialize(input)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    '''<summary>
    '''Method deserializes the specified XML to an instance of this class
    '''</summary>
    '''<param name="input">xml as string</param>
    '''<param name="obj">object cointains a data</param>
    '''<returns>true if the operation completes successfully, else false</returns>
    Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzpoauskunftanschrift1500001) As Boolean
        Dim exception As System.Exception = Nothing
        Return nachrichtzpoauskunftanschrift1500001.Deserialize(input, obj, exception)
    End Function
    
    '''<summary>
    '''Method deserializes the specified XML to an instance of this class
    '''</summary>
    '''<param name="input">xml as string</param>
    '''<returns>object cointains a data</returns>
    Public Overloads Shared Function Deserialize(ByVal input As String) As nachrichtzpoauskunftanschrift1500001
        Dim read As StringReader = Nothing
        Try
            read = New StringReader(input)
            Return CType(nachrichtzpoauskunftanschrift1500001.serializerXml.Deserialize(XmlReader.Create(read)),nachrichtzpoauskunftanschrift1500001)
        Finally
            If (Not (read) Is Nothing) Then
                read.Dispose
            End If
        End Try
    End Function
    
    '''<summary>
    '''Method deserializes the specified XML to an instance of this class
    '''</summary>
    '''<param name="s">stream</param>
    '''<returns>object cointains a data</returns>
    Public Overloads Shared Function Deserialize(ByVal s As System.IO.Stream) As nachrichtzpoauskunftanschrift1500001
        Return CType(nachrichtzpoauskunftanschrift1500001.serializerXml.Deserialize(s),nachrichtzpoauskunftanschrift1500001)
    End Function
    
    '''<summary>
    '''Serilizes the current instance and save it into a file
    '''</summary>
    '''<param name="fileName">file name of the file, which will be loaded</param>
    '''<param name="exception">exception object, if the operation fails</param>
    '''<returns>true if the operation completes successfully, else false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            Me.SaveToFile(fileName)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    '''<summary>
    '''Serilizes the current instance and save it into a file
    '''</summary>
    '''<param name="fileName">file name of the file, which will be loaded</param>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            Dim xml As String = Me.Serialize
            Dim file As FileInfo = New FileInfo(fileName)
            streamWriter = file.CreateText
            streamWriter.WriteLine(xml)
            streamWriter.Close
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    '''<summary>
    '''Deserializes the specified XML and load data as object
    '''</summary>
    '''<param name="fileName">file name of the file, which will be loaded</param>
    '''<param name="obj">object contains the loaded data</param>
    '''<param name="exception">exception object, if the operation fails</param>
    '''<returns>true if the operation completes successfully, else false</returns>
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzpoauskunftanschrift1500001, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = nachrichtzpoauskunftanschrift1500001.LoadFromFile(fileName)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    '''<summary>
    '''Deserializes the specified XML and load data as object
    '''</summary>
    '''<param name="fileName">file name of the file, which will be loaded</param>
    '''<param name="obj">object contains the loaded data</param>
    '''<returns>true if the operation completes successfully, else false</returns>
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzpoauskunftanschrift1500001) As Boolean
        Dim exception As System.Exception = Nothing
        Return nachrichtzpoauskunftanschrift1500001.LoadFromFile(fileName, obj, exception)
    End Function
    
    '''<summary>
    '''Deserializes the specified XML and load data as object
    '''</summary>
    '''<param name="fileName">file name of the file, which will be loaded</param>
    '''<returns>object contains the loaded data</returns>
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzpoauskunftanschrift1500001
        Dim file As FileStream = Nothing
        Dim streamReader As StreamReader = Nothing
        Try
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            streamReader = New StreamReader(file)
            Dim xml As String = streamReader.ReadToEnd
            streamReader.Close
            file.Close
            Return nachrichtzpoauskunftanschrift1500001.Deserialize(xml)
        Finally
            If (Not (file) Is Nothing) Then
                file.Dispose
            End If
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose
            End If
        End Try
    End Function
    
#End Region
    
#Region "Поля сериализации (статические)"
    
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
#End Region
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.ZPO.Fehlercode", Namespace:="http://www.xjustiz.de")>  _
Public Class CodeZPOFehlercode
    Inherits Code
    
#Region "Serialize/Deserialize"
    
    '''<summary>
    '''Серилизация
    '''</summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeZPOFehlercode))
            End If
            Return _serializerXml
        End Get
    End Property
    
    '''<summary>
    '''Method serializes this instance
    '''</summary>
    '''<returns>xml as string</returns>
    Public Overridable Shadows Function Serialize() As String
        Dim xml As String
        Dim read As StreamReader = Nothing
        Dim memoryStream As MemoryStream = Nothing
        Try
            memoryStream = New MemoryStream()
            Dim settings As XmlWriterSettings = New XmlWriterSettings()
            settings.Indent = true
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = true
            Dim writer As XmlWriter = XmlWriter.Create(memoryStream, settings)
            CodeZPOFehlercode.serializerXml.Serialize(writer, Me)
            memoryStream.Seek(0, SeekOrigin.Begin)
            read = New StreamReader(memoryStream)
            xml = read.ReadToEnd
        Finally
            If (Not (read) Is Nothing) Then
                read.Dispose
            End If
            If (Not (memoryStream) Is Nothing) Then
                memoryStream.Dispose
            End If
        End Try
        Return xml
    End Function
    
    '''<summary>
    '''Method deserializes the specified XML to an instance of this class
    '''</summary>
    '''<param name="input">xml as string</param>
    '''<param name="obj">object cointains a data</param>
    '''<param name="exception">exception, returns if the operation fails</param>
    '''<returns>true if the operation completes successfully, else false</returns>
    Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeZPOFehlercode, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = CodeZPOFehlercode.Deserialize(input)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    '''<summary>
    '''Method deserializes the specified XML to an instance of this class
    '''</summary>
    '''<param name="input">xml as string</param>
    '''<param name="obj">object cointains a data</param>
    '''<returns>true if the operation completes successfully, else false</returns>
    Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeZPOFehlercode) As Boolean
        Dim exception As System.Exception = Nothing
        Return CodeZPOFehlercode.Deserialize(input, obj, exception)
    End Function
    
    '''<summary>
    '''Method deserializes the specified XML to an instance of this class
    '''</summary>
    '''<param name="input">xml as string</param>
    '''<returns>object cointains a data</returns>
    Public Overloads Shared Function Deserialize(ByVal input As String) As CodeZPOFehlercode
        Dim read As StringReader = Nothing
        Try
            read = New StringReader(input)
            Return CType(CodeZPOFehlercode.serializerXml.Deserialize(XmlReader.Create(read)),CodeZPOFehlercode)
        Finally
            If (Not (read) Is Nothing) Then
                read.Dispose
            End If
        End Try
    End Function
    
    '''<summary>
    '''Method deserializes the specified XML to an instance of this class
    '''</summary>
    '''<param name="s">stream</param>
    '''<returns>object cointains a data</returns>
    Public Overloads Shared Function Deserialize(ByVal s As System.IO.Stream) As CodeZPOFehlercode
        Return CType(CodeZPOFehlercode.serializerXml.Deserialize(s),CodeZPOFehlercode)
    End Function
    
    '''<summary>
    '''Serilizes the current instance and save it into a file
    '''</summary>
    '''<param name="fileName">file name of the file, which will be loaded</param>
    '''<param name="exception">exception object, if the operation fails</param>
    '''<returns>true if the operation completes successfully, else false</returns>
    Public Overridable Shadows Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            Me.SaveToFile(fileName)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    '''<summary>
    '''Serilizes the current instance and save it into a file
    '''</summary>
    '''<param name="fileName">file name of the file, which will be loaded</param>
    Public Overridable Shadows Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            Dim xml As String = Me.Serialize
            Dim file As FileInfo = New FileInfo(fileName)
            streamWriter = file.CreateText
            streamWriter.WriteLine(xml)
            streamWriter.Close
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    '''<summary>
    '''Deserializes the specified XML and load data as object
    '''</summary>
    '''<param name="fileName">file name of the file, which will be loaded</param>
    '''<param name="obj">object contains the loaded data</param>
    '''<param name="exception">exception object, if the operation fails</param>
    '''<returns>true if the operation completes successfully, else false</returns>
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeZPOFehlercode, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = CodeZPOFehlercode.LoadFromFile(fileName)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    '''<summary>
    '''Deserializes the specified XML and load data as object
    '''</summary>
    '''<param name="fileName">file name of the file, which will be loaded</param>
    '''<param name="obj">object contains the loaded data</param>
    '''<returns>true if the operation completes successfully, else false</returns>
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeZPOFehlercode) As Boolean
        Dim exception As System.Exception = Nothing
        Return CodeZPOFehlercode.LoadFromFile(fileName, obj, exception)
    End Function
    
    '''<summary>
    '''Deserializes the specified XML and load data as object
    '''</summary>
    '''<param name="fileName">file name of the file, which will be loaded</param>
    '''<returns>object contains the loaded data</returns>
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String) As CodeZPOFehlercode
        Dim file As FileStream = Nothing
        Dim streamReader As StreamReader = Nothing
        Try
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            streamReader = New StreamReader(file)
            Dim xml As String = streamReader.ReadToEnd
            streamReader.Close
            file.Close
            Return CodeZPOFehlercode.Deserialize(xml)
        Finally
            If (Not (file) Is Nothing) Then
                file.Dispose
            End If
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose
            End If
        End Try
    End Function
    
#End Region
    
#Region "Поля сериализации (статические)"
    
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
#End Region
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.ZPO.Anfragetyp", Namespace:="http://www.xjustiz.de")>  _
Public Class CodeZPOAnfragetyp
    Inherits Code
    
#Region "Serialize/Deserialize"
    
    '''<summary>
    '''Серилизация
    '''</summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeZPOAnfragetyp))
            End If
            Return _serializerXml
        End Get
    End Property
    
    '''<summary>
    '''Method serializes this instance
    '''</summary>
    '''<returns>xml as string</returns>
    Public Overridable Shadows Function Serialize() As String
        Dim xml As String
        Dim read As StreamReader = Nothing
        Dim memoryStream As MemoryStream = Nothing
        Try
            memoryStream = New MemoryStream()
            Dim settings As XmlWriterSettings = New XmlWriterSettings()
            settings.Indent = true
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = true
            Dim writer As XmlWriter = XmlWriter.Create(memoryStream, settings)
            CodeZPOAnfragetyp.serializerXml.Serialize(writer, Me)
            memoryStream.Seek(0, SeekOrigin.Begin)
            read = New StreamReader(memoryStream)
            xml = read.ReadToEnd
        Finally
            If (Not (read) Is Nothing) Then
                read.Dispose
            End If
            If (Not (memoryStream) Is Nothing) Then
                memoryStream.Dispose
            End If
        End Try
        Return xml
    End Function
    
    '''<summary>
    '''Method deserializes the specified XML to an instance of this class
    '''</summary>
    '''<param name="input">xml as string</param>
    '''<param name="obj">object cointains a data</param>
    '''<param name="exception">exception, returns if the operation fails</param>
    '''<returns>true if the operation completes successfully, else false</returns>
    Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeZPOAnfragetyp, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = CodeZPOAnfragetyp.Deserialize(input)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    '''<summary>
    '''Method deserializes the specified XML to an instance of this class
    '''</summary>
    '''<param name="input">xml as string</param>
    '''<param name="obj">object cointains a data</param>
    '''<returns>true if the operation completes successfully, else false</returns>
    Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As CodeZPOAnfragetyp) As Boolean
        Dim exception As System.Exception = Nothing
        Return CodeZPOAnfragetyp.Deserialize(input, obj, exception)
    End Function
    
    '''<summary>
    '''Method deserializes the specified XML to an instance of this class
    '''</summary>
    '''<param name="input">xml as string</param>
    '''<returns>object cointains a data</returns>
    Public Overloads Shared Function Deserialize(ByVal input As String) As CodeZPOAnfragetyp
        Dim read As StringReader = Nothing
        Try
            read = New StringReader(input)
            Return CType(CodeZPOAnfragetyp.serializerXml.Deserialize(XmlReader.Create(read)),CodeZPOAnfragetyp)
        Finally
            If (Not (read) Is Nothing) Then
                read.Dispose
            End If
        End Try
    End Function
    
    '''<summary>
    '''Method deserializes the specified XML to an instance of this class
    '''</summary>
    '''<param name="s">stream</param>
    '''<returns>object cointains a data</returns>
    Public Overloads Shared Function Deserialize(ByVal s As System.IO.Stream) As CodeZPOAnfragetyp
        Return CType(CodeZPOAnfragetyp.serializerXml.Deserialize(s),CodeZPOAnfragetyp)
    End Function
    
    '''<summary>
    '''Serilizes the current instance and save it into a file
    '''</summary>
    '''<param name="fileName">file name of the file, which will be loaded</param>
    '''<param name="exception">exception object, if the operation fails</param>
    '''<returns>true if the operation completes successfully, else false</returns>
    Public Overridable Shadows Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            Me.SaveToFile(fileName)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    '''<summary>
    '''Serilizes the current instance and save it into a file
    '''</summary>
    '''<param name="fileName">file name of the file, which will be loaded</param>
    Public Overridable Shadows Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            Dim xml As String = Me.Serialize
            Dim file As FileInfo = New FileInfo(fileName)
            streamWriter = file.CreateText
            streamWriter.WriteLine(xml)
            streamWriter.Close
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    '''<summary>
    '''Deserializes the specified XML and load data as object
    '''</summary>
    '''<param name="fileName">file name of the file, which will be loaded</param>
    '''<param name="obj">object contains the loaded data</param>
    '''<param name="exception">exception object, if the operation fails</param>
    '''<returns>true if the operation completes successfully, else false</returns>
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeZPOAnfragetyp, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = CodeZPOAnfragetyp.LoadFromFile(fileName)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    '''<summary>
    '''Deserializes the specified XML and load data as object
    '''</summary>
    '''<param name="fileName">file name of the file, which will be loaded</param>
    '''<param name="obj">object contains the loaded data</param>
    '''<returns>true if the operation completes successfully, else false</returns>
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeZPOAnfragetyp) As Boolean
        Dim exception As System.Exception = Nothing
        Return CodeZPOAnfragetyp.LoadFromFile(fileName, obj, exception)
    End Function
    
    '''<summary>
    '''Deserializes the specified XML and load data as object
    '''</summary>
    '''<param name="fileName">file name of the file, which will be loaded</param>
    '''<returns>object contains the loaded data</returns>
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String) As CodeZPOAnfragetyp
        Dim file As FileStream = Nothing
        Dim streamReader As StreamReader = Nothing
        Try
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            streamReader = New StreamReader(file)
            Dim xml As String = streamReader.ReadToEnd
            streamReader.Close
            file.Close
            Return CodeZPOAnfragetyp.Deserialize(xml)
        Finally
            If (Not (file) Is Nothing) Then
                file.Dispose
            End If
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose
            End If
        End Try
    End Function
    
#End Region
    
#Region "Поля сериализации (статические)"
    
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
#End Region
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.xjustiz.de")>  _
Public Class nachrichtzpoauskunftanschrift1500001Fachdaten
    
    Private mnachrichtID As String
    
    Private mantwortID As String
    
    Private mweitereAngaben As String
    
    '''<remarks/>
    Public Property nachrichtID() As String
        Get
            Return Me.mnachrichtID
        End Get
        Set
            Me.mnachrichtID = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property antwortID() As String
        Get
            Return Me.mantwortID
        End Get
        Set
            Me.mantwortID = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property weitereAngaben() As String
        Get
            Return Me.mweitereAngaben
        End Get
        Set
            Me.mweitereAngaben = value
        End Set
    End Property
    
#Region "Serialize/Deserialize"
    
    '''<summary>
    '''Серилизация
    '''</summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(nachrichtzpoauskunftanschrift1500001Fachdaten))
            End If
            Return _serializerXml
        End Get
    End Property
    
    Public Overridable Function ShouldSerializenachrichtID() As Boolean
        Return Not (String.IsNullOrEmpty(Me.nachrichtID))
    End Function
    
    Public Overridable Function ShouldSerializeantwortID() As Boolean
        Return Not (String.IsNullOrEmpty(Me.antwortID))
    End Function
    
    Public Overridable Function ShouldSerializeweitereAngaben() As Boolean
        Return Not (String.IsNullOrEmpty(Me.weitereAngaben))
    End Function
    
    '''<summary>
    '''Method serializes this instance
    '''</summary>
    '''<returns>xml as string</returns>
    Public Overridable Function Serialize() As String
        Dim xml As String
        Dim read As StreamReader = Nothing
        Dim memoryStream As MemoryStream = Nothing
        Try
            memoryStream = New MemoryStream()
            Dim settings As XmlWriterSettings = New XmlWriterSettings()
            settings.Indent = true
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = true
            Dim writer As XmlWriter = XmlWriter.Create(memoryStream, settings)
            nachrichtzpoauskunftanschrift1500001Fachdaten.serializerXml.Serialize(writer, Me)
            memoryStream.Seek(0, SeekOrigin.Begin)
            read = New StreamReader(memoryStream)
            xml = read.ReadToEnd
        Finally
            If (Not (read) Is Nothing) Then
                read.Dispose
            End If
            If (Not (memoryStream) Is Nothing) Then
                memoryStream.Dispose
            End If
        End Try
        Return xml
    End Function
    
    '''<summary>
    '''Method deserializes the specified XML to an instance of this class
    '''</summary>
    '''<param name="input">xml as string</param>
    '''<param name="obj">object cointains a data</param>
    '''<param name="exception">exception, returns if the operation fails</param>
    '''<returns>true if the operation completes successfully, else false</returns>
    Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzpoauskunftanschrift1500001Fachdaten, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = nachrichtzpoauskunftanschrift1500001Fachdaten.Deserialize(input)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    '''<summary>
    '''Method deserializes the specified XML to an instance of this class
    '''</summary>
    '''<param name="input">xml as string</param>
    '''<param name="obj">object cointains a data</param>
    '''<returns>true if the operation completes successfully, else false</returns>
    Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzpoauskunftanschrift1500001Fachdaten) As Boolean
        Dim exception As System.Exception = Nothing
        Return nachrichtzpoauskunftanschrift1500001Fachdaten.Deserialize(input, obj, exception)
    End Function
    
    '''<summary>
    '''Method deserializes the specified XML to an instance of this class
    '''</summary>
    '''<param name="input">xml as string</param>
    '''<returns>object cointains a data</returns>
    Public Overloads Shared Function Deserialize(ByVal input As String) As nachrichtzpoauskunftanschrift1500001Fachdaten
        Dim read As StringReader = Nothing
        Try
            read = New StringReader(input)
            Return CType(nachrichtzpoauskunftanschrift1500001Fachdaten.serializerXml.Deserialize(XmlReader.Create(read)),nachrichtzpoauskunftanschrift1500001Fachdaten)
        Finally
            If (Not (read) Is Nothing) Then
                read.Dispose
            End If
        End Try
    End Function
    
    '''<summary>
    '''Method deserializes the specified XML to an instance of this class
    '''</summary>
    '''<param name="s">stream</param>
    '''<returns>object cointains a data</returns>
    Public Overloads Shared Function Deserialize(ByVal s As System.IO.Stream) As nachrichtzpoauskunftanschrift1500001Fachdaten
        Return CType(nachrichtzpoauskunftanschrift1500001Fachdaten.serializerXml.Deserialize(s),nachrichtzpoauskunftanschrift1500001Fachdaten)
    End Function
    
    '''<summary>
    '''Serilizes the current instance and save it into a file
    '''</summary>
    '''<param name="fileName">file name of the file, which will be loaded</param>
    '''<param name="exception">exception object, if the operation fails</param>
    '''<returns>true if the operation completes successfully, else false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            Me.SaveToFile(fileName)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    '''<summary>
    '''Serilizes the current instance and save it into a file
    '''</summary>
    '''<param name="fileName">file name of the file, which will be loaded</param>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            Dim xml As String = Me.Serialize
            Dim file As FileInfo = New FileInfo(fileName)
            streamWriter = file.CreateText
            streamWriter.WriteLine(xml)
            streamWriter.Close
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    '''<summary>
    '''Deserializes the specified XML and load data as object
    '''</summary>
    '''<param name="fileName">file name of the file, which will be loaded</param>
    '''<param name="obj">object contains the loaded data</param>
    '''<param name="exception">exception object, if the operation fails</param>
    '''<returns>true if the operation completes successfully, else false</returns>
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzpoauskunftanschrift1500001Fachdaten, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = nachrichtzpoauskunftanschrift1500001Fachdaten.LoadFromFile(fileName)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    '''<summary>
    '''Deserializes the specified XML and load data as object
    '''</summary>
    '''<param name="fileName">file name of the file, which will be loaded</param>
    '''<param name="obj">object contains the loaded data</param>
    '''<returns>true if the operation completes successfully, else false</returns>
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzpoauskunftanschrift1500001Fachdaten) As Boolean
        Dim exception As System.Exception = Nothing
        Return nachrichtzpoauskunftanschrift1500001Fachdaten.LoadFromFile(fileName, obj, exception)
    End Function
    
    '''<summary>
    '''Deserializes the specified XML and load data as object
    '''</summary>
    '''<param name="fileName">file name of the file, which will be loaded</param>
    '''<returns>object contains the loaded data</returns>
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzpoauskunftanschrift1500001Fachdaten
        Dim file As FileStream = Nothing
        Dim streamReader As StreamReader = Nothing
        Try
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            streamReader = New StreamReader(file)
            Dim xml As String = streamReader.ReadToEnd
            streamReader.Close
            file.Close
            Return nachrichtzpoauskunftanschrift1500001Fachdaten.Deserialize(xml)
        Finally
            If (Not (file) Is Nothing) Then
                file.Dispose
            End If
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose
            End If
        End Try
    End Function
    
#End Region
    
#Region "Поля сериализации (статические)"
    
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
#End Region
End Class
