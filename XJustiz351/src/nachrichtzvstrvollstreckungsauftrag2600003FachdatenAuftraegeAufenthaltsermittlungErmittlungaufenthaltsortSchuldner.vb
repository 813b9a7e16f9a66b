' Stores one Boolean flag and moves it between object, XML string and file through one
' XmlSerializer held in a shared field and created on first use. Serialize writes the object to an
' indented string, SaveToFile puts that string in a file, and LoadFromFile reads a file into a
' string that Deserialize(String) turns back into a new instance. The Boolean-returning overloads
' wrap these calls, catching every exception and handing it back through a ByRef parameter.
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>
<System.ComponentModel.DesignerCategoryAttribute("code")>
<System.SerializableAttribute()>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xjustiz.de", AnonymousType:=True)>
Public Class nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAufenthaltsermittlungErmittlungaufenthaltsortSchuldner

    Inherits Object

    Private _shouldSerializekeineZustellungsfaehigeAnschrift As Boolean

    Private mkeineZustellungsfaehigeAnschrift As Boolean

    ''' <summary>
    ''' Deserialization also starts from this constructor, so input that omits
    ''' keineZustellungsfaehigeAnschrift yields True, the same as a freshly constructed object.
    ''' </summary>
    Public Sub New()
        Me.mkeineZustellungsfaehigeAnschrift = True
    End Sub

    Public Property keineZustellungsfaehigeAnschrift() As Boolean
        Set(value As Boolean)
            Me.mkeineZustellungsfaehigeAnschrift = value
            Me._shouldSerializekeineZustellungsfaehigeAnschrift = True
        End Set
        Get
            Return Me.mkeineZustellungsfaehigeAnschrift
        End Get
    End Property

    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            ' The first caller pays for building the serializer; later calls, from any instance,
            ' reuse the stored one.
            If (_serializerXml Is Nothing) Then
                _serializerXml = (New XmlSerializerFactory()).CreateSerializer(GetType(nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAufenthaltsermittlungErmittlungaufenthaltsortSchuldner))
            End If
            Return _serializerXml
        End Get
    End Property

    Private Shared _serializerXml As XmlSerializer

    ''' <summary>
    ''' Object.Equals of a boxed Boolean and Nothing is False for either value, so this is always
    ''' True and a False flag is still written as an element.
    ''' </summary>
    Public Overridable Function ShouldSerializekeineZustellungsfaehigeAnschrift() As Boolean
        Return Not Equals(Me.mkeineZustellungsfaehigeAnschrift, Nothing)
    End Function

    Public Overridable Function Serialize() As String
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ms = New MemoryStream()
            ' Two-space indentation with each attribute on its own line; this shapes only the
            ' text, not which elements are written.
            Dim xmlwriterSettings As XmlWriterSettings = New XmlWriterSettings With {
                .Indent = True,
                .IndentChars = "  ",
                .NewLineOnAttributes = True
            }
            Dim writer As XmlWriter = XmlWriter.Create(ms, xmlwriterSettings)
            SerializerXml.Serialize(writer, Me)
            ' Rewinds past what the serializer just wrote so the StreamReader reads the whole
            ' document from the first byte.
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
    ''' Example: Deserialize(Nothing, o, e) returns False with o = Nothing and e holding the
    ''' ArgumentNullException raised by StringReader.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAufenthaltsermittlungErmittlungaufenthaltsortSchuldner, ByRef exception As System.Exception) As Boolean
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

    Public Shared Function Deserialize(input As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAufenthaltsermittlungErmittlungaufenthaltsortSchuldner) As Boolean
        Dim lastException As System.Exception = Nothing
        Return Deserialize(input, obj, lastException)
    End Function

    Public Shared Function Deserialize(input As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAufenthaltsermittlungErmittlungaufenthaltsortSchuldner
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            ' Going through an XmlReader lets the serializer check the root element's name and
            ' namespace; a mismatch raises InvalidOperationException.
            Return DirectCast(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)), nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAufenthaltsermittlungErmittlungaufenthaltsortSchuldner)
        Finally
            If (sr IsNot Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

    Public Shared Function Deserialize(s As System.IO.Stream) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAufenthaltsermittlungErmittlungaufenthaltsortSchuldner
        ' The cast cannot fail on a successful parse, because the shared serializer was created
        ' for this exact type.
        Return DirectCast(SerializerXml.Deserialize(s), nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAufenthaltsermittlungErmittlungaufenthaltsortSchuldner)
    End Function

    ''' <summary>
    ''' Returns False instead of throwing when the path is invalid, access is denied or
    ''' serialization fails.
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
            Dim xmlString As String = Me.Serialize()
            Dim info As FileInfo = New FileInfo(fileName)
            ' Overwrites an existing file of the same name rather than appending to it.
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
    ''' A missing file and unreadable XML both end here as False, with obj set to Nothing.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAufenthaltsermittlungErmittlungaufenthaltsortSchuldner, ByRef exception As System.Exception) As Boolean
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

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAufenthaltsermittlungErmittlungaufenthaltsortSchuldner) As Boolean
        Dim lastException As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, lastException)
    End Function

    Public Shared Function LoadFromFile(fileName As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAufenthaltsermittlungErmittlungaufenthaltsortSchuldner
        Dim stream As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            stream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(stream)
            Dim xmlString As String = sr.ReadToEnd()
            ' The whole file is already in memory, so the handles are closed before parsing; the
            ' Finally block repeats the disposal without effect or covers a failed read.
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
