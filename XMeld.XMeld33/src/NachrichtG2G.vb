' Maps the abstract Nachricht.G2G message type and its concrete restriction type.Nachricht.G2G to
' .NET classes for XmlSerializer. The abstract class holds the optional nachrichtenkopf element
' and six string attributes; each is written only when its ShouldSerialize method returns True.
' Both classes offer the same helpers: Serialize to indented text, Deserialize from a string or
' stream, SaveToFile and LoadFromFile. All of them go through a serializer built once per class
' and cached in a shared field. The subclass adds no data and redeclares the helpers so that they
' use a serializer for its own type and return that type.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO
Imports System.Text

#Region "NachrichtG2G"

'<?xml version="1.0" encoding="utf-8"?>
'<xs:schema xmlns="http://www.osci.de/xinneres/basisnachricht/6" elementFormDefault="unqualified" targetNamespace="http://www.osci.de/xinneres/basisnachricht/6" xmlns:xs="http://www.w3.org/2001/XMLSchema">
'	<xs:include id="xinneres-nachrichtentypen" schemaLocation="xinneres-nachrichtentypen.xsd" />
'	<xs:complexType abstract="true" name="Nachricht.G2G">
'		<xs:attribute name="produkt" type="xs:normalizedString" />
'		<xs:attribute name="produkthersteller" type="xs:normalizedString" />
'		<xs:attribute name="produktversion" type="xs:normalizedString" />
'		<xs:attribute name="standard" type="xs:normalizedString" />
'		<xs:attribute name="test" type="xs:normalizedString" />
'		<xs:attribute name="version" type="xs:normalizedString" />
'		<xs:sequence>
'			<xs:element form="unqualified" minOccurs="0" name="nachrichtenkopf" type="Nachrichtenkopf.G2G" />
'			<xs:any maxOccurs="unbounded" minOccurs="0" namespace="##other" processContents="lax" />
'		</xs:sequence>
'	</xs:complexType>
'</xs:schema>

<Serializable(), _
 CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 ComponentModel.DesignerCategoryAttribute("code"), _
 XmlInclude(GetType(typeNachrichtG2G)), _
 XmlType([TypeName]:="Nachricht.G2G", [Namespace]:="http://www.osci.de/xinneres/basisnachricht/6")>
Public MustInherit Class NachrichtG2G

    ''' <summary>
    ''' Backing field for the header element. It stays Nothing until assigned or until
    ''' deserialization finds the element, and while it is Nothing, ShouldSerializenachrichtenkopf
    ''' leaves the element out.
    ''' </summary>
    Private mnachrichtenkopf As NachrichtenkopfG2G

    ''' <summary>
    ''' Backing fields for the six attributes start as Nothing. An attribute absent from the input
    ''' XML leaves its field Nothing after deserialization.
    ''' </summary>
    Private mprodukt As String

    Private mprodukthersteller As String

    Private mproduktversion As String

    Private mstandard As String

    Private mtest As String

    Private mversion As String

    '<xs:element minOccurs="0" form="unqualified" name="nachrichtenkopf" type="Nachrichtenkopf.G2G" /> 
    <XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
    Public Property nachrichtenkopf() As NachrichtenkopfG2G
        Get
            Return Me.mnachrichtenkopf
        End Get
        Set(ByVal value As NachrichtenkopfG2G)
            Me.mnachrichtenkopf = value
        End Set
    End Property

    '<xs:attribute name="produkt" type="xs:normalizedString" /> 
    <XmlAttributeAttribute()>
    Public Property produkt() As String
        Get
            Return Me.mprodukt
        End Get
        Set(ByVal value As String)
            Me.mprodukt = value
        End Set
    End Property

    '<xs:attribute name="produkthersteller" type="xs:normalizedString" /> 
    <XmlAttributeAttribute()>
    Public Property produkthersteller() As String
        Get
            Return Me.mprodukthersteller
        End Get
        Set(ByVal value As String)
            Me.mprodukthersteller = value
        End Set
    End Property

    '<xs:attribute name="produktversion" type="xs:normalizedString" /> 
    <XmlAttributeAttribute()>
    Public Property produktversion() As String
        Get
            Return Me.mproduktversion
        End Get
        Set(ByVal value As String)
            Me.mproduktversion = value
        End Set
    End Property

    '<xs:attribute name="standard" type="xs:normalizedString" /> 
    <XmlAttributeAttribute()>
    Public Property standard() As String
        Get
            Return Me.mstandard
        End Get
        Set(ByVal value As String)
            Me.mstandard = value
        End Set
    End Property

    '<xs:attribute name="test" type="xs:normalizedString" /> 
    <XmlAttributeAttribute()>
    Public Property test() As String
        Get
            Return Me.mtest
        End Get
        Set(ByVal value As String)
            Me.mtest = value
        End Set
    End Property

    '<xs:attribute name="version" type="xs:normalizedString" /> 
    <XmlAttributeAttribute()>
    Public Property version() As String
        Get
            Return Me.mversion
        End Get
        Set(ByVal value As String)
            Me.mversion = value
        End Set
    End Property


    ''' <summary>
    ''' XmlSerializer looks for a public method named ShouldSerialize followed by the property name
    ''' and omits that member when the method returns False. Here the header element is omitted only
    ''' when it is Nothing.
    ''' </summary>
    Public Overridable Function ShouldSerializenachrichtenkopf() As Boolean
        Return Not Object.Equals(Me.mnachrichtenkopf, Nothing)
    End Function

    ''' <summary>
    ''' Nothing and an empty string both suppress the attribute. For example, with produkt set to an
    ''' empty string no produkt attribute is written, so reading that XML back gives produkt =
    ''' Nothing rather than an empty string. The five checks below follow the same rule.
    ''' </summary>
    Public Overridable Function ShouldSerializeprodukt() As Boolean
        Return Not String.IsNullOrEmpty(Me.produkt)
    End Function

    Public Overridable Function ShouldSerializeprodukthersteller() As Boolean
        Return Not String.IsNullOrEmpty(Me.produkthersteller)
    End Function

    Public Overridable Function ShouldSerializeproduktversion() As Boolean
        Return Not String.IsNullOrEmpty(Me.produktversion)
    End Function

    Public Overridable Function ShouldSerializestandard() As Boolean
        Return Not String.IsNullOrEmpty(Me.standard)
    End Function

    Public Overridable Function ShouldSerializetest() As Boolean
        Return Not String.IsNullOrEmpty(Me.test)
    End Function

    Public Overridable Function ShouldSerializeversion() As Boolean
        Return Not String.IsNullOrEmpty(Me.version)
    End Function

    ''' <summary>
    ''' Uses the serializer built for NachrichtG2G. Because the class is MustInherit, Me is always a
    ''' subclass instance; the XmlInclude on the class lets this serializer accept a
    ''' typeNachrichtG2G and mark its derived type in the output.
    ''' </summary>
    Public Overridable Function Serialize() As String

        'serialisiert die aktuelle Instanz in exakt das XML Format, wie es von der .NET Laufzeitumgebung benötigt wird
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try

            ms = New MemoryStream()
            Dim settings As XmlWriterSettings = New XmlWriterSettings()
            settings.Indent = True
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = True
            Dim writer As XmlWriter = writer.Create(ms, settings)

            NachrichtG2G.SerializerXml.Serialize(writer, Me)

            ' Without this rewind the reader would start at the end of the written data and return
            ' an empty string.
            ms.Seek(0, SeekOrigin.Begin)
            sr = New StreamReader(ms)

            'reads the stream to end place, which is exactly the xml
            Return sr.ReadToEnd()
        Finally
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
            If ms IsNot Nothing Then
                ms.Dispose()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Never throws: obj and exception are cleared first, then one of them is filled. For example,
    ''' malformed input returns False with obj = Nothing and exception set.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As NachrichtG2G, ByRef exception As Exception) As Boolean

        exception = Nothing
        obj = Nothing

        Try
            obj = NachrichtG2G.Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Convenience form that drops the exception, for callers that only need success or failure.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As NachrichtG2G) As Boolean

        Dim exception As Exception = Nothing

        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(ByVal input As String) As NachrichtG2G

        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            ' The serializer cannot create a bare NachrichtG2G, so this succeeds only when the
            ' XML's type marking names an included subclass such as typeNachrichtG2G; the result
            ' is that subclass, typed as the base.
            Return DirectCast(NachrichtG2G.SerializerXml.Deserialize(XmlReader.Create(sr)), NachrichtG2G)

        Finally
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Deserializes workflow markup into an NachrichtG2G object
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As NachrichtG2G
        ' Reads from the stream's current position and leaves the stream open for the caller to
        ' dispose.
        Return DirectCast(NachrichtG2G.SerializerXml.Deserialize(s), NachrichtG2G)
    End Function

    ''' <summary>
    ''' Overwrites any existing file. Failures such as a missing directory or denied access come
    ''' back through exception with a False result.
    ''' </summary>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean

        exception = Nothing

        Try
            SaveToFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try

    End Function

    Public Overridable Sub SaveToFile(ByVal fileName As String)

        Dim sw As StreamWriter = Nothing
        Try
            ' typeNachrichtG2G hides Serialize with Overloads instead of overriding it, so for
            ' such an instance reached through a NachrichtG2G reference this call runs the base
            ' Serialize.
            Dim xmlString As String = Serialize()

            Dim info As System.IO.FileInfo = New System.IO.FileInfo(fileName)

            sw = info.CreateText()
            sw.WriteLine(xmlString)
            sw.Close()
        Finally
            If sw IsNot Nothing Then
                sw.Dispose()
            End If
        End Try

    End Sub

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As NachrichtG2G, ByRef exception As Exception) As Boolean

        exception = Nothing
        obj = Nothing
        Try
            obj = NachrichtG2G.LoadFromFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try

    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As NachrichtG2G) As Boolean
        Dim exception As Exception = Nothing
        Return NachrichtG2G.LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As NachrichtG2G
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' A missing file raises FileNotFoundException here. The whole file is read into memory
            ' as a string before any parsing starts.
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            ' The file is closed before parsing, so a slow or failing deserialization does not
            ' keep it open; the Finally block only disposes again.
            fs.Close()

            Return NachrichtG2G.Deserialize(xmlString)
        Finally
            If fs IsNot Nothing Then
                fs.Dispose()
            End If
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' The serializer is created once per process and reused; the unsynchronized check can let two
    ''' threads each build one on the first call.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If NachrichtG2G._serializerXml Is Nothing Then
                NachrichtG2G._serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(NachrichtG2G))
            End If
            Return NachrichtG2G._serializerXml
        End Get
    End Property

    Private Shared _serializerXml As XmlSerializer
End Class

#End Region

#Region "typeNachrichtG2G"

'<?xml version="1.0" encoding="utf-8"?>
'<xs:schema xmlns="http://www.osci.de/xmeld33" elementFormDefault="unqualified" version="1.0" targetNamespace="http://www.osci.de/xmeld33" xmlns:xs="http://www.w3.org/2001/XMLSchema">
'	<xs:include id="xinneres-basisnachricht.g2g" schemaLocation="xinneres-basisnachricht.g2g.xsd" />
'	<xs:element name="NachrichtG2G" type="type.Nachricht.G2G" />
'	<xs:complexType name="type.Nachricht.G2G">
'		<xs:complexContent mixed="false">
'			<xs:restriction base="Nachricht.G2G" />
'		</xs:complexContent>
'	</xs:complexType>
'</xs:schema>

<Serializable(), _
 CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 ComponentModel.DesignerCategoryAttribute("code"), _
 XmlType([TypeName]:="type.Nachricht.G2G", [Namespace]:="http://www.osci.de/xmeld33")>
Public Class typeNachrichtG2G

    Inherits NachrichtG2G

    ''' <summary>
    ''' The subclass declares no fields, so all its data comes from NachrichtG2G. This Serialize
    ''' hides the base one instead of overriding it, and it serializes with the serializer built for
    ''' typeNachrichtG2G.
    ''' </summary>
    Public Overloads Overridable Function Serialize() As String

        'serialisiert die aktuelle Instanz in exakt das XML Format, wie es von der .NET Laufzeitumgebung benötigt wird
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try

            ms = New MemoryStream()
            Dim settings As XmlWriterSettings = New XmlWriterSettings()
            settings.Indent = True
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = True
            Dim writer As XmlWriter = writer.Create(ms, settings)

            typeNachrichtG2G.SerializerXml.Serialize(writer, Me)

            ms.Seek(0, SeekOrigin.Begin)
            sr = New StreamReader(ms)

            'reads the stream to end place, which is exactly the xml
            Return sr.ReadToEnd()
        Finally
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
            If ms IsNot Nothing Then
                ms.Dispose()
            End If
        End Try

    End Function

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeNachrichtG2G, ByRef exception As Exception) As Boolean

        exception = Nothing
        obj = Nothing

        Try
            ' Any failure inside Deserialize(input), such as a root that does not match this
            ' class's mapping, becomes a False result here, with obj left as Nothing.
            obj = typeNachrichtG2G.Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try

    End Function

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeNachrichtG2G) As Boolean

        Dim exception As Exception = Nothing

        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(ByVal input As String) As typeNachrichtG2G

        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            ' Returns the concrete subclass directly, so callers need no cast from NachrichtG2G.
            Return DirectCast(typeNachrichtG2G.SerializerXml.Deserialize(XmlReader.Create(sr)), typeNachrichtG2G)

        Finally
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Deserializes workflow markup into an typeNachrichtG2G object
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As typeNachrichtG2G
        ' Stream variant: it starts at the current position and does not close the stream.
        Return DirectCast(typeNachrichtG2G.SerializerXml.Deserialize(s), typeNachrichtG2G)
    End Function

    Public Overloads Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean

        exception = Nothing

        Try
            SaveToFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try

    End Function

    Public Overloads Overridable Sub SaveToFile(ByVal fileName As String)

        Dim sw As StreamWriter = Nothing
        Try
            ' Inside this class, Serialize binds to the hiding declaration above, so the file
            ' receives XML from the typeNachrichtG2G serializer.
            Dim xmlString As String = Serialize()

            Dim info As System.IO.FileInfo = New System.IO.FileInfo(fileName)

            sw = info.CreateText()
            sw.WriteLine(xmlString)
            sw.Close()
        Finally
            If sw IsNot Nothing Then
                sw.Dispose()
            End If
        End Try

    End Sub

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeNachrichtG2G, ByRef exception As Exception) As Boolean

        exception = Nothing
        obj = Nothing
        Try
            obj = typeNachrichtG2G.LoadFromFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try

    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeNachrichtG2G) As Boolean
        Dim exception As Exception = Nothing
        Return typeNachrichtG2G.LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As typeNachrichtG2G
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' Opened read-only; a missing file throws FileNotFoundException, which the Boolean
            ' overloads turn into False.
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()

            Return typeNachrichtG2G.Deserialize(xmlString)
        Finally
            If fs IsNot Nothing Then
                fs.Dispose()
            End If
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' This cache is separate from NachrichtG2G._serializerXml, because each class keeps its own
    ''' shared field and serializer.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If typeNachrichtG2G._serializerXml Is Nothing Then
                typeNachrichtG2G._serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(typeNachrichtG2G))
            End If
            Return typeNachrichtG2G._serializerXml
        End Get
    End Property

    Private Shared _serializerXml As XmlSerializer
End Class

#End Region
