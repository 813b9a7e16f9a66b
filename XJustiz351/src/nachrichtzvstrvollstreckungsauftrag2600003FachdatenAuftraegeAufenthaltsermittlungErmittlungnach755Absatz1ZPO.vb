' Carries three Boolean flags and converts them between object, XML string and file. Every
' conversion routes through one shared XmlSerializer created the first time SerializerXml is read.
' Serialize writes to memory and returns the text, SaveToFile writes that text to a file, and
' LoadFromFile reads a file and hands its text to Deserialize(String). The Boolean overloads of
' Deserialize, SaveToFile and LoadFromFile call the throwing versions and convert any exception
' into a False result plus a ByRef exception.
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>
<System.ComponentModel.DesignerCategoryAttribute("code")>
<System.SerializableAttribute()>
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xjustiz.de", AnonymousType:=True)>
Public Class nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAufenthaltsermittlungErmittlungnach755Absatz1ZPO

    Inherits Object

    Private _shouldSerializeauskunftDurchZustaendigeBehoerden As Boolean

    Private _shouldSerializeeinsichtInRegister As Boolean

    Private _shouldSerializenachfrageMeldebehoerde As Boolean

    Private mnachfrageMeldebehoerde As Boolean

    Private meinsichtInRegister As Boolean

    Private mauskunftDurchZustaendigeBehoerden As Boolean

    ''' <summary>
    ''' All three flags start as True, and the serializer builds each object through this
    ''' constructor before setting only the elements it finds. Input containing just
    ''' nachfrageMeldebehoerde with false therefore yields nachfrageMeldebehoerde False,
    ''' einsichtInRegister True and auskunftDurchZustaendigeBehoerden True.
    ''' </summary>
    Public Sub New()
        Me.mnachfrageMeldebehoerde = True
        Me.meinsichtInRegister = True
        Me.mauskunftDurchZustaendigeBehoerden = True
    End Sub

    Public Property nachfrageMeldebehoerde() As Boolean
        Set(value As Boolean)
            Me.mnachfrageMeldebehoerde = value
            Me._shouldSerializenachfrageMeldebehoerde = True
        End Set
        Get
            Return Me.mnachfrageMeldebehoerde
        End Get
    End Property

    Public Property einsichtInRegister() As Boolean
        Set(value As Boolean)
            Me.meinsichtInRegister = value
            Me._shouldSerializeeinsichtInRegister = True
        End Set
        Get
            Return Me.meinsichtInRegister
        End Get
    End Property

    Public Property auskunftDurchZustaendigeBehoerden() As Boolean
        Set(value As Boolean)
            Me.mauskunftDurchZustaendigeBehoerden = value
            Me._shouldSerializeauskunftDurchZustaendigeBehoerden = True
        End Set
        Get
            Return Me.mauskunftDurchZustaendigeBehoerden
        End Get
    End Property

    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            ' Checked on every access; the serializer is created once and kept in the shared field
            ' below for all instances.
            If (_serializerXml Is Nothing) Then
                _serializerXml = (New XmlSerializerFactory()).CreateSerializer(GetType(nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAufenthaltsermittlungErmittlungnach755Absatz1ZPO))
            End If
            Return _serializerXml
        End Get
    End Property

    Private Shared _serializerXml As XmlSerializer

    ''' <summary>
    ''' Because Object.Equals never finds a boxed Boolean equal to Nothing, this and the two methods
    ''' below always return True. Example: after einsichtInRegister = False, Serialize still emits
    ''' all three elements, with einsichtInRegister written as false.
    ''' </summary>
    Public Overridable Function ShouldSerializenachfrageMeldebehoerde() As Boolean
        Return Not Equals(Me.mnachfrageMeldebehoerde, Nothing)
    End Function

    Public Overridable Function ShouldSerializeeinsichtInRegister() As Boolean
        Return Not Equals(Me.meinsichtInRegister, Nothing)
    End Function

    Public Overridable Function ShouldSerializeauskunftDurchZustaendigeBehoerden() As Boolean
        Return Not Equals(Me.mauskunftDurchZustaendigeBehoerden, Nothing)
    End Function

    Public Overridable Function Serialize() As String
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ms = New MemoryStream()
            ' Formatting only, with two-space indentation and one attribute per line; it does not
            ' change which elements are written.
            Dim xmlwriterSettings As XmlWriterSettings = New XmlWriterSettings With {
                .Indent = True,
                .IndentChars = "  ",
                .NewLineOnAttributes = True
            }
            Dim writer As XmlWriter = XmlWriter.Create(ms, xmlwriterSettings)
            ' The serializer writes through the XmlWriter into ms, leaving ms positioned at its
            ' end.
            SerializerXml.Serialize(writer, Me)
            ' Without this rewind the StreamReader would start at the end and return an empty
            ' string.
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
    ''' Wraps Deserialize(String) so that no exception escapes; obj is reset to Nothing first, so on
    ''' failure it never keeps a caller's earlier value.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAufenthaltsermittlungErmittlungnach755Absatz1ZPO, ByRef exception As System.Exception) As Boolean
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

    ''' <summary>
    ''' Convenience overload that throws away the captured exception.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAufenthaltsermittlungErmittlungnach755Absatz1ZPO) As Boolean
        Dim lastException As System.Exception = Nothing
        Return Deserialize(input, obj, lastException)
    End Function

    Public Shared Function Deserialize(input As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAufenthaltsermittlungErmittlungnach755Absatz1ZPO
        Dim sr As StringReader = Nothing
        Try
            ' If input is Nothing, StringReader throws before sr is assigned, the Finally block
            ' skips disposal, and the ArgumentNullException reaches the caller.
            sr = New StringReader(input)
            Return DirectCast(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)), nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAufenthaltsermittlungErmittlungnach755Absatz1ZPO)
        Finally
            If (sr IsNot Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Parses from the stream's current position; this method does not dispose s.
    ''' </summary>
    Public Shared Function Deserialize(s As System.IO.Stream) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAufenthaltsermittlungErmittlungnach755Absatz1ZPO
        Return DirectCast(SerializerXml.Deserialize(s), nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAufenthaltsermittlungErmittlungnach755Absatz1ZPO)
    End Function

    ''' <summary>
    ''' Any exception from SaveToFile(String) becomes a False result with the exception returned by
    ''' reference.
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
            ' Serializing first means nothing is written to disk when serialization fails.
            Dim xmlString As String = Me.Serialize()
            Dim info As FileInfo = New FileInfo(fileName)
            ' CreateText creates or truncates the file; WriteLine then appends a newline after the
            ' XML text.
            writer = info.CreateText()
            writer.WriteLine(xmlString)
            writer.Close()
        Finally
            If (writer IsNot Nothing) Then
                writer.Dispose()
            End If
        End Try
    End Sub

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAufenthaltsermittlungErmittlungnach755Absatz1ZPO, ByRef exception As System.Exception) As Boolean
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

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAufenthaltsermittlungErmittlungnach755Absatz1ZPO) As Boolean
        Dim lastException As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, lastException)
    End Function

    Public Shared Function LoadFromFile(fileName As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAufenthaltsermittlungErmittlungnach755Absatz1ZPO
        Dim stream As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' Opening with FileMode.Open and read access throws FileNotFoundException for a
            ' missing file; callers of the Boolean overload get that as False.
            stream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(stream)
            Dim xmlString As String = sr.ReadToEnd()
            ' Closing here frees the file before parsing starts; the Finally block's second
            ' disposal is harmless and also handles a read that throws.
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
