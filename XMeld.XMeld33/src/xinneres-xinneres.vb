' Maps two concrete restrictions of the abstract Nachrichtenkopf.G2G message header,
' Nachrichtenkopf.G2G.XInneres and type.Nachrichtenkopf.G2G, to .NET classes. Neither class adds
' members; the two differ only in the XML type name and namespace that their attributes declare.
' Each class has the same helpers: Serialize to indented text, Deserialize from a string or
' stream, SaveToFile and LoadFromFile. All of them run through a serializer built for that exact
' class on first use and kept in a shared field of that class.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO
Imports System.Text

#Region "NachrichtenkopfG2GXInneres"

'<?xml version="1.0" encoding="utf-8"?>
'<xs:schema xmlns="http://www.osci.de/xinneres/nachrichtentypen/6" elementFormDefault="unqualified" targetNamespace="http://www.osci.de/xinneres/nachrichtentypen/6" xmlns:xs="http://www.w3.org/2001/XMLSchema">
'	<xs:complexType name="Nachrichtenkopf.G2G.XInneres">
'		<xs:complexContent mixed="false">
'			<xs:restriction base="Nachrichtenkopf.G2G" />
'		</xs:complexContent>
'	</xs:complexType>
'	<xs:complexType abstract="true" name="Nachrichtenkopf.G2G">
'		<xs:sequence>
'			<xs:any maxOccurs="unbounded" minOccurs="0" namespace="##other" processContents="lax" />
'		</xs:sequence>
'	</xs:complexType>
'</xs:schema>

<Serializable(), _
 CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 ComponentModel.DesignerCategoryAttribute("code"), _
 XmlType([TypeName]:="Nachrichtenkopf.G2G.XInneres", [Namespace]:="http://www.osci.de/xinneres/nachrichtentypen/6")>
Public Class NachrichtenkopfG2GXInneres

    Inherits NachrichtenkopfG2G

    ''' <summary>
    ''' Adds no data to NachrichtenkopfG2G. This Serialize hides any same-signature base method, and
    ''' it writes with a serializer built for NachrichtenkopfG2GXInneres, using two-space
    ''' indentation and one attribute per line.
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
            ' Create is shared, so the qualifying variable is not evaluated and being Nothing at
            ' this point does no harm.
            Dim writer As XmlWriter = writer.Create(ms, settings)

            NachrichtenkopfG2GXInneres.SerializerXml.Serialize(writer, Me)

            ' Rewinds the stream so the reader starts at the beginning of the serialized bytes
            ' instead of at the end.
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
    ''' Never throws: both ByRef outputs are reset first, so a False result always comes with obj =
    ''' Nothing and the exception set.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As NachrichtenkopfG2GXInneres, ByRef exception As Exception) As Boolean

        exception = Nothing
        obj = Nothing

        Try
            obj = NachrichtenkopfG2GXInneres.Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Same as the three-argument overload, but the failure cause is discarded.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As NachrichtenkopfG2GXInneres) As Boolean

        Dim exception As Exception = Nothing

        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(ByVal input As String) As NachrichtenkopfG2GXInneres

        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            ' Malformed XML or a root that does not match this class's type mapping raises
            ' InvalidOperationException from the serializer, which propagates from here.
            Return DirectCast(NachrichtenkopfG2GXInneres.SerializerXml.Deserialize(XmlReader.Create(sr)), NachrichtenkopfG2GXInneres)

        Finally
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Deserializes workflow markup into an NachrichtenkopfG2GXInneres object
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As NachrichtenkopfG2GXInneres
        ' Reads from the stream's current position and does not close it.
        Return DirectCast(NachrichtenkopfG2GXInneres.SerializerXml.Deserialize(s), NachrichtenkopfG2GXInneres)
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

    ''' <summary>
    ''' Creates the file or overwrites an existing one, and writes the XML followed by a line break.
    ''' </summary>
    Public Overloads Overridable Sub SaveToFile(ByVal fileName As String)

        Dim sw As StreamWriter = Nothing
        Try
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

    ''' <summary>
    ''' Wraps LoadFromFile(fileName) so that a missing file or bad XML yields False with the
    ''' exception instead of throwing.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As NachrichtenkopfG2GXInneres, ByRef exception As Exception) As Boolean

        exception = Nothing
        obj = Nothing
        Try
            obj = NachrichtenkopfG2GXInneres.LoadFromFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try

    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As NachrichtenkopfG2GXInneres) As Boolean
        Dim exception As Exception = Nothing
        Return NachrichtenkopfG2GXInneres.LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As NachrichtenkopfG2GXInneres
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim xmlString As String = sr.ReadToEnd()
            ' The text is fully read and the file closed before parsing; the Finally block
            ' disposes again only for the case where reading fails.
            sr.Close()
            fs.Close()

            Return NachrichtenkopfG2GXInneres.Deserialize(xmlString)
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
    ''' Cached per class on first access because building an XmlSerializer is expensive; without
    ''' locking, simultaneous first calls can each build one.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If NachrichtenkopfG2GXInneres._serializerXml Is Nothing Then
                NachrichtenkopfG2GXInneres._serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(NachrichtenkopfG2GXInneres))
            End If
            Return NachrichtenkopfG2GXInneres._serializerXml
        End Get
    End Property

    Private Shared _serializerXml As XmlSerializer
End Class

#End Region

#Region "typeNachrichtenkopfG2G"

'<?xml version="1.0" encoding="utf-8"?>
'<xs:schema xmlns="http://www.osci.de/xmeld33" elementFormDefault="unqualified" version="1.0" targetNamespace="http://www.osci.de/xmeld33" xmlns:xs="http://www.w3.org/2001/XMLSchema">
'	<xs:include id="xinneres-nachrichtentypen" schemaLocation="xinneres-nachrichtentypen.xsd" />
'	<xs:element name="NachrichtenkopfG2G" type="type.Nachrichtenkopf.G2G" />
'	<xs:complexType name="type.Nachrichtenkopf.G2G">
'		<xs:complexContent mixed="false">
'			<xs:restriction base="Nachrichtenkopf.G2G" />
'		</xs:complexContent>
'	</xs:complexType>
'</xs:schema>

<Serializable(), _
 CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 ComponentModel.DesignerCategoryAttribute("code"), _
 XmlType([TypeName]:="type.Nachrichtenkopf.G2G", [Namespace]:="http://www.osci.de/xmeld33")>
Public Class typeNachrichtenkopfG2G

    Inherits NachrichtenkopfG2G

    ''' <summary>
    ''' Same layout as NachrichtenkopfG2GXInneres, but it is bound to the type.Nachrichtenkopf.G2G
    ''' mapping. The serializer here is built for this class, so XML written by the sibling class
    ''' cannot be expected to load through it.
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

            ' Uses this class's own cached serializer rather than one shared with the sibling
            ' header class.
            typeNachrichtenkopfG2G.SerializerXml.Serialize(writer, Me)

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

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeNachrichtenkopfG2G, ByRef exception As Exception) As Boolean

        exception = Nothing
        obj = Nothing

        Try
            ' A failure in Deserialize(input) is caught here, leaving obj as Nothing and the cause
            ' in exception.
            obj = typeNachrichtenkopfG2G.Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try

    End Function

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeNachrichtenkopfG2G) As Boolean

        Dim exception As Exception = Nothing

        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(ByVal input As String) As typeNachrichtenkopfG2G

        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            ' The StringReader is wrapped in an XmlReader and disposed in Finally even when the
            ' serializer throws.
            Return DirectCast(typeNachrichtenkopfG2G.SerializerXml.Deserialize(XmlReader.Create(sr)), typeNachrichtenkopfG2G)

        Finally
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Deserializes workflow markup into an typeNachrichtenkopfG2G object
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As typeNachrichtenkopfG2G
        Return DirectCast(typeNachrichtenkopfG2G.SerializerXml.Deserialize(s), typeNachrichtenkopfG2G)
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

    ''' <summary>
    ''' Inside this class, Serialize binds to the declaration above, so the file holds XML from this
    ''' class's serializer.
    ''' </summary>
    Public Overloads Overridable Sub SaveToFile(ByVal fileName As String)

        Dim sw As StreamWriter = Nothing
        Try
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

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeNachrichtenkopfG2G, ByRef exception As Exception) As Boolean

        exception = Nothing
        obj = Nothing
        Try
            ' Any exception from opening, reading or parsing the file becomes a False result.
            obj = typeNachrichtenkopfG2G.LoadFromFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try

    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeNachrichtenkopfG2G) As Boolean
        Dim exception As Exception = Nothing
        Return typeNachrichtenkopfG2G.LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As typeNachrichtenkopfG2G
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' Opened read-only with FileMode.Open, so a missing file throws FileNotFoundException
            ' instead of creating one.
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()

            Return typeNachrichtenkopfG2G.Deserialize(xmlString)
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
    ''' Lazily creates and caches the serializer for this class only; the unsynchronized null check
    ''' can run in parallel on the first calls.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If typeNachrichtenkopfG2G._serializerXml Is Nothing Then
                typeNachrichtenkopfG2G._serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(typeNachrichtenkopfG2G))
            End If
            Return typeNachrichtenkopfG2G._serializerXml
        End Get
    End Property

    Private Shared _serializerXml As XmlSerializer
End Class

#End Region
