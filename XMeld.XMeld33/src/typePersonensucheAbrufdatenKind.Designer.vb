Option Explicit On
Option Strict On
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.Personensuche.Abrufdaten.Kind", [Namespace]:="http://www.osci.de/xmeld33")> _
Public Class typePersonensucheAbrufdatenKind
    Private mname As typeNameNatuerlichePersonKind

    Private mgeburt As typeGeburtsdatum

    Private mgeschlecht As typeGeschlecht

    Private manschrift As typePersonensucheAbrufdatenKindAnschrift

    Private msterbetag As typeSterbetag

    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

    Public Sub New()
        MyBase.New()
        Me.msterbetag = New typeSterbetag()
        Me.manschrift = New typePersonensucheAbrufdatenKindAnschrift()
        Me.mgeschlecht = New typeGeschlecht()
        Me.mgeburt = New typeGeburtsdatum()
        Me.mname = New typeNameNatuerlichePersonKind()
    End Sub

    Public Property name() As typeNameNatuerlichePersonKind
        Get
            Return Me.mname
        End Get
        Set(ByVal value As typeNameNatuerlichePersonKind)
            Me.mname = value
        End Set
    End Property

    Public Property geburt() As typeGeburtsdatum
        Get
            Return Me.mgeburt
        End Get
        Set(ByVal value As typeGeburtsdatum)
            Me.mgeburt = value
        End Set
    End Property

    Public Property geschlecht() As typeGeschlecht
        Get
            Return Me.mgeschlecht
        End Get
        Set(ByVal value As typeGeschlecht)
            Me.mgeschlecht = value
        End Set
    End Property

    Public Property anschrift() As typePersonensucheAbrufdatenKindAnschrift
        Get
            Return Me.manschrift
        End Get
        Set(ByVal value As typePersonensucheAbrufdatenKindAnschrift)
            Me.manschrift = value
        End Set
    End Property

    Public Property sterbetag() As typeSterbetag
        Get
            Return Me.msterbetag
        End Get
        Set(ByVal value As typeSterbetag)
            Me.msterbetag = value
        End Set
    End Property

    Private Shared ReadOnly Property Serializer As System.Xml.Serialization.XmlSerializer
        Get
            If (sSerializer Is Nothing) Then
                sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typePersonensucheAbrufdatenKind))
            End If
            Return sSerializer
        End Get
    End Property

    ''' <summary>
    ''' Serializes current typePersonensucheAbrufdatenKind object into an XML document
    ''' </summary>
    ''' <param name="encoding">The encoding to use</param>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize(ByVal encoding As System.Text.Encoding) As String
        Dim sr As System.IO.StreamReader = Nothing
        Dim ms As System.IO.MemoryStream = Nothing
        Try
            ms = New System.IO.MemoryStream()
            Dim xws As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
            xws.Encoding = encoding
            Dim xw As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, xws)
            Serializer.Serialize(xw, Me)
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            sr = New System.IO.StreamReader(ms, encoding)
            Return sr.ReadToEnd
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
            If (Not (ms) Is Nothing) Then
                ms.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Serializes current typePersonensucheAbrufdatenKind object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        Return Me.Serialize(System.Text.Encoding.UTF8)
    End Function

    ''' <summary>
    ''' Deserializes workflow markup into an typePersonensucheAbrufdatenKind object
    ''' </summary>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output typePersonensucheAbrufdatenKind object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typePersonensucheAbrufdatenKind, ByRef exception As System.Exception) As Boolean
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

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typePersonensucheAbrufdatenKind) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(ByVal input As String) As typePersonensucheAbrufdatenKind
        Dim sr As System.IO.StringReader = Nothing
        Try
            sr = New System.IO.StringReader(input)
            Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(sr)), typePersonensucheAbrufdatenKind)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As typePersonensucheAbrufdatenKind
        Return CType(Serializer.Deserialize(s), typePersonensucheAbrufdatenKind)
    End Function

    ''' <summary>
    ''' Serializes current typePersonensucheAbrufdatenKind object into file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            Me.SaveToFile(fileName, encoding)
            Return True
        Catch e As System.Exception
            exception = e
            Return False
        End Try
    End Function

    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        Return Me.SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
    End Function

    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Me.SaveToFile(fileName, System.Text.Encoding.UTF8)
    End Sub

    Public Overridable Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
        Dim sw As System.IO.StreamWriter = Nothing
        Try
            Dim xmlString As String = Me.Serialize(encoding)
            sw = New System.IO.StreamWriter(fileName, False, encoding)
            sw.WriteLine(xmlString)
            sw.Close()
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Deserializes xml markup from file into an typePersonensucheAbrufdatenKind object
    ''' </summary>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="obj">Output typePersonensucheAbrufdatenKind object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As typePersonensucheAbrufdatenKind, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName, encoding)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typePersonensucheAbrufdatenKind, ByRef exception As System.Exception) As Boolean
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typePersonensucheAbrufdatenKind) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As typePersonensucheAbrufdatenKind
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As typePersonensucheAbrufdatenKind
        Dim fs As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            fs = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(fs, encoding)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            Return Deserialize(xmlString)
        Finally
            If (Not (fs) Is Nothing) Then
                fs.Dispose()
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function
End Class
