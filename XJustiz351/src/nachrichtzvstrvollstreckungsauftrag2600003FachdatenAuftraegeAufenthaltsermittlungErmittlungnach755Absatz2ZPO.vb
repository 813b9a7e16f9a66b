' Holds two Boolean flags and an optional nested TypeZVSTRErmittlungSchuldneranschrift, and
' converts the whole tree to and from XML through one XmlSerializer created on first use and
' shared by all instances. This class's serializer writes and reads the nested object as a child
' element, so that type's constructor default and ShouldSerialize methods decide its content.
' Serialize produces an indented string that SaveToFile writes to disk. LoadFromFile reads a file
' as text and Deserialize(String) parses it, with Boolean overloads turning every exception into a
' False result.
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>
<System.ComponentModel.DesignerCategoryAttribute("code")>
<System.SerializableAttribute()>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xjustiz.de", AnonymousType:=True)>
Public Class nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAufenthaltsermittlungErmittlungnach755Absatz2ZPO

    Inherits Object

    Private _shouldSerializehalterdatenkraftfahrtbundesamt As Boolean

    Private _shouldSerializeauslaenderzentralregister As Boolean

    Private mauslaenderzentralregister As Boolean

    Private manschriftrentenversicherungOderVersorgungseinrichtung As TypeZVSTRErmittlungSchuldneranschrift

    Private mhalterdatenkraftfahrtbundesamt As Boolean

    ''' <summary>
    ''' Both flags start True and the nested object starts as Nothing, so a fresh instance
    ''' serializes both Boolean elements as true and has no
    ''' anschrift.rentenversicherungOderVersorgungseinrichtung element.
    ''' </summary>
    Public Sub New()
        Me.mauslaenderzentralregister = True
        Me.mhalterdatenkraftfahrtbundesamt = True
    End Sub

    Public Property auslaenderzentralregister() As Boolean
        Set(value As Boolean)
            Me.mauslaenderzentralregister = value
            Me._shouldSerializeauslaenderzentralregister = True
        End Set
        Get
            Return Me.mauslaenderzentralregister
        End Get
    End Property

    ''' <summary>
    ''' The XML element name keeps the dot that the property name cannot contain, so documents must
    ''' use anschrift.rentenversicherungOderVersorgungseinrichtung.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("anschrift.rentenversicherungOderVersorgungseinrichtung")>
    Public Property anschriftrentenversicherungOderVersorgungseinrichtung() As TypeZVSTRErmittlungSchuldneranschrift
        Set(value As TypeZVSTRErmittlungSchuldneranschrift)
            Me.manschriftrentenversicherungOderVersorgungseinrichtung = value
        End Set
        Get
            Return Me.manschriftrentenversicherungOderVersorgungseinrichtung
        End Get
    End Property

    ''' <summary>
    ''' Same mapping as above: the element is read and written as halterdaten.kraftfahrtbundesamt.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("halterdaten.kraftfahrtbundesamt")>
    Public Property halterdatenkraftfahrtbundesamt() As Boolean
        Set(value As Boolean)
            Me.mhalterdatenkraftfahrtbundesamt = value
            Me._shouldSerializehalterdatenkraftfahrtbundesamt = True
        End Set
        Get
            Return Me.mhalterdatenkraftfahrtbundesamt
        End Get
    End Property

    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            ' Created once on first access and reused by every later call from any instance of
            ' this type.
            If (_serializerXml Is Nothing) Then
                _serializerXml = (New XmlSerializerFactory()).CreateSerializer(GetType(nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAufenthaltsermittlungErmittlungnach755Absatz2ZPO))
            End If
            Return _serializerXml
        End Get
    End Property

    Private Shared _serializerXml As XmlSerializer

    ''' <summary>
    ''' Always True, because a boxed Boolean never equals Nothing under Object.Equals, so both flag
    ''' elements are written even when set to False; the same holds for the method below.
    ''' </summary>
    Public Overridable Function ShouldSerializeauslaenderzentralregister() As Boolean
        Return Not Equals(Me.mauslaenderzentralregister, Nothing)
    End Function

    Public Overridable Function ShouldSerializehalterdatenkraftfahrtbundesamt() As Boolean
        Return Not Equals(Me.mhalterdatenkraftfahrtbundesamt, Nothing)
    End Function

    ''' <summary>
    ''' False when no nested object is assigned, so the element is omitted rather than written
    ''' empty; on input, a missing element leaves the property Nothing.
    ''' </summary>
    Public Overridable Function ShouldSerializeanschriftrentenversicherungOderVersorgungseinrichtung() As Boolean
        Return Not Equals(Me.manschriftrentenversicherungOderVersorgungseinrichtung, Nothing)
    End Function

    Public Overridable Function Serialize() As String
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ms = New MemoryStream()
            Dim xmlwriterSettings As XmlWriterSettings = New XmlWriterSettings With {
                .Indent = True,
                .IndentChars = "  ",
                .NewLineOnAttributes = True
            }
            ' Indented with two spaces and one attribute per line, writing into the memory stream
            ' rather than directly to a string.
            Dim writer As XmlWriter = XmlWriter.Create(ms, xmlwriterSettings)
            SerializerXml.Serialize(writer, Me)
            ' The stream position sits at the end after writing; rewinding lets ReadToEnd return
            ' the full document.
            ms.Seek(0, SeekOrigin.Begin)
            sr = New StreamReader(ms)
            Return sr.ReadToEnd()
        Finally
            If (sr IsNot Nothing) Then
                sr.Dispose()
            End If
            If (ms IsNot Nothing) Then
                ms.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Example: Deserialize("&lt;wrong/&gt;", o, e) returns False, o is Nothing and e holds the
    ''' InvalidOperationException raised for the unexpected root element.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAufenthaltsermittlungErmittlungnach755Absatz2ZPO, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(input As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAufenthaltsermittlungErmittlungnach755Absatz2ZPO) As Boolean
        Dim lastException As System.Exception = Nothing
        Return Deserialize(input, obj, lastException)
    End Function

    Public Shared Function Deserialize(input As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAufenthaltsermittlungErmittlungnach755Absatz2ZPO
        Dim sr As StringReader = Nothing
        Try
            ' A Nothing input fails in the StringReader constructor before sr is set, so Finally
            ' disposes nothing and the exception goes to the caller.
            sr = New StringReader(input)
            Return DirectCast(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)), nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAufenthaltsermittlungErmittlungnach755Absatz2ZPO)
        Finally
            If (sr IsNot Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Reads from wherever the stream currently is and leaves it undisposed for the caller.
    ''' </summary>
    Public Shared Function Deserialize(s As System.IO.Stream) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAufenthaltsermittlungErmittlungnach755Absatz2ZPO
        Return DirectCast(SerializerXml.Deserialize(s), nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAufenthaltsermittlungErmittlungnach755Absatz2ZPO)
    End Function

    ''' <summary>
    ''' Reports a failure to write or serialize as False plus the exception instead of throwing.
    ''' </summary>
    Public Overridable Function SaveToFile(fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            Me.SaveToFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Overridable Sub SaveToFile(fileName As String)
        Dim writer As StreamWriter = Nothing
        Try
            ' Producing the XML before opening the file keeps an existing file unchanged if
            ' serialization throws.
            Dim xmlString As String = Me.Serialize()
            Dim info As FileInfo = New FileInfo(fileName)
            ' CreateText replaces any existing content, and WriteLine ends the file with a line
            ' break after the XML.
            writer = info.CreateText()
            writer.WriteLine(xmlString)
            writer.Close()
        Finally
            If (writer IsNot Nothing) Then
                writer.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Returns False with obj Nothing for a missing file, unreadable content or XML that does not
    ''' match this type.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAufenthaltsermittlungErmittlungnach755Absatz2ZPO, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAufenthaltsermittlungErmittlungnach755Absatz2ZPO) As Boolean
        Dim lastException As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, lastException)
    End Function

    Public Shared Function LoadFromFile(fileName As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAufenthaltsermittlungErmittlungnach755Absatz2ZPO
        Dim stream As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            stream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(stream)
            Dim xmlString As String = sr.ReadToEnd()
            ' Releasing the file before Deserialize runs keeps it open only while reading;
            ' disposing again in Finally has no further effect and covers the path where ReadToEnd
            ' throws.
            sr.Close()
            stream.Close()
            Return Deserialize(xmlString)
        Finally
            If (stream IsNot Nothing) Then
                stream.Dispose()
            End If
            If (sr IsNot Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function
End Class
