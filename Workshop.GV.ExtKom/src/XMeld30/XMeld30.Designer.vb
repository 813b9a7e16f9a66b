Option Strict On
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports System.IO
Imports System.Text


Namespace XMeld30

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.osci.de/xmeld30", TypeName:="type.FreieSuche.Steuerungsinformationen.Suchbereich")> _
Public Class typeFreieSucheSteuerungsinformationenSuchbereich

    Private mitem As Code

    <System.Xml.Serialization.XmlElementAttribute("bezirk", GetType(CodeVerwaltungspolitischeCodierungBezirk)), _
     System.Xml.Serialization.XmlElementAttribute("bundesland", GetType(CodeVerwaltungspolitischeCodierungBundesland)), _
     System.Xml.Serialization.XmlElementAttribute("gemeindeschluessel", GetType(CodeGemeindeVZAmtlicherGemeindeschluessel)), _
     System.Xml.Serialization.XmlElementAttribute("kreis", GetType(CodeVerwaltungspolitischeCodierungKreis))> _
    Public Property Item() As Code
        Get
            Return mitem
        End Get
        Set(Value As Code)
            mitem = Value
        End Set
    End Property

    Public Sub New()
        mitem = New Code()
    End Sub


    ' --- XML SERIALIZATION STUFF ---------------------------------------------

    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
    Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
        Get
            If (sSerializer Is Nothing) Then
                sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typeFreieSucheSteuerungsinformationenSuchbereich))
            End If
            Return sSerializer
        End Get
    End Property


    Public Overridable Function Serialize(encoding As System.Text.Encoding) As String
        Dim sw As System.IO.StreamReader = Nothing
        Dim ms As System.IO.MemoryStream = Nothing
        Try
            ms = New System.IO.MemoryStream()
            Dim writerSettings As New System.Xml.XmlWriterSettings()
            writerSettings.Encoding = encoding
            Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, writerSettings)
            Serializer.Serialize(writer, Me)
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            sw = New System.IO.StreamReader(ms, encoding)
            Return sw.ReadToEnd
        Finally
            If (sw IsNot Nothing) Then
                sw.Dispose()
            End If
            If (ms IsNot Nothing) Then
                ms.Dispose()
            End If
        End Try
    End Function

    Public Overridable Function Serialize() As String
        Return Me.Serialize(System.Text.Encoding.UTF8)
    End Function

    Public Shared Function Deserialize(input As String, ByRef obj As typeFreieSucheSteuerungsinformationenSuchbereich, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(input As String, ByRef obj As typeFreieSucheSteuerungsinformationenSuchbereich) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(input As String) As typeFreieSucheSteuerungsinformationenSuchbereich
        Dim sr As System.IO.StringReader = Nothing
        Try
            sr = New System.IO.StringReader(input)
            Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(sr)), typeFreieSucheSteuerungsinformationenSuchbereich)
        Finally
            If (sr IsNot Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

    Public Shared Function Deserialize(s As System.IO.Stream) As typeFreieSucheSteuerungsinformationenSuchbereich
        Return CType(Serializer.Deserialize(s), typeFreieSucheSteuerungsinformationenSuchbereich)
    End Function

    Public Overridable Function SaveToFile(fileName As String, encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName, encoding)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Overridable Function SaveToFile(fileName As String, ByRef exception As System.Exception) As Boolean
        Return Me.SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
    End Function

    Public Overridable Sub SaveToFile(fileName As String)
        Me.SaveToFile(fileName, System.Text.Encoding.UTF8)
    End Sub

    Public Overridable Sub SaveToFile(fileName As String, encoding as System.Text.Encoding)
        Dim sw As System.IO.StreamWriter = Nothing
        Try
            Dim xml As String = Me.Serialize(encoding)
            sw = New System.IO.StreamWriter(fileName, False, encoding)
            sw.WriteLine(xml)
            sw.Close()
        Finally
            If (sw IsNot Nothing) Then
                sw.Dispose()
            End If
        End Try
    End Sub

    Public Shared Function LoadFromFile(fileName As String, encoding As System.Text.Encoding, ByRef obj As typeFreieSucheSteuerungsinformationenSuchbereich, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName, encoding)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As typeFreieSucheSteuerungsinformationenSuchbereich, ByRef exception As System.Exception) As Boolean
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
    End Function

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As typeFreieSucheSteuerungsinformationenSuchbereich) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(fileName As String) As typeFreieSucheSteuerungsinformationenSuchbereich
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
    End Function

    Public Shared Function LoadFromFile(fileName As String, encoding As System.Text.Encoding) As typeFreieSucheSteuerungsinformationenSuchbereich
        Dim fs As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            fs = New System.IO.FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New System.IO.StreamReader(fs, encoding)
            Dim xml As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            Return Deserialize(xml)
        Finally
            If (fs IsNot Nothing) Then
                fs.Dispose()
            End If
            If (sr IsNot Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.osci.de/xmeld30"), _
 System.Xml.Serialization.XmlRootAttribute("datenabruf.freieSuche.antwort.1333", [Namespace]:="http://www.osci.de/xmeld30", IsNullable:=False)> _
Public Class datenabruffreieSucheantwort1333
    Inherits typeNachrichtG2G

    Private mantwortSuchanfrage As typeFreieSucheSuchanfrageAntwort

    Private mursprungsnachricht As typeIdentifikationNachricht

    Public Property antwortSuchanfrage() As typeFreieSucheSuchanfrageAntwort
        Get
            Return mantwortSuchanfrage
        End Get
        Set(Value As typeFreieSucheSuchanfrageAntwort)
            mantwortSuchanfrage = Value
        End Set
    End Property

    Public Property ursprungsnachricht() As typeIdentifikationNachricht
        Get
            Return mursprungsnachricht
        End Get
        Set(Value As typeIdentifikationNachricht)
            mursprungsnachricht = Value
        End Set
    End Property

    Public Sub New()
        mursprungsnachricht = New typeIdentifikationNachricht()
        mantwortSuchanfrage = New typeFreieSucheSuchanfrageAntwort()
    End Sub

    ' --- XML SERIALIZATION STUFF ---------------------------------------------

    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
    Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
        Get
            If (sSerializer Is Nothing) Then
                sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(datenabruffreieSucheantwort1333))
            End If
            Return sSerializer
        End Get
    End Property


    Public Overridable Shadows Function Serialize(encoding As System.Text.Encoding) As String
        Dim sw As System.IO.StreamReader = Nothing
        Dim ms As System.IO.MemoryStream = Nothing
        Try
            ms = New System.IO.MemoryStream()
            Dim writerSettings As New System.Xml.XmlWriterSettings()
            writerSettings.Encoding = encoding
            Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, writerSettings)
            Serializer.Serialize(writer, Me)
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            sw = New System.IO.StreamReader(ms, encoding)
            Return sw.ReadToEnd
        Finally
            If (sw IsNot Nothing) Then
                sw.Dispose()
            End If
            If (ms IsNot Nothing) Then
                ms.Dispose()
            End If
        End Try
    End Function

    Public Overridable Shadows Function Serialize() As String
        Return Me.Serialize(System.Text.Encoding.UTF8)
    End Function

    Public Shared Function Deserialize(input As String, ByRef obj As datenabruffreieSucheantwort1333, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(input As String, ByRef obj As datenabruffreieSucheantwort1333) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(input As String) As datenabruffreieSucheantwort1333
        Dim sr As System.IO.StringReader = Nothing
        Try
            sr = New System.IO.StringReader(input)
            Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(sr)), datenabruffreieSucheantwort1333)
        Finally
            If (sr IsNot Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

    Public Shared Function Deserialize(s As System.IO.Stream) As datenabruffreieSucheantwort1333
        Return CType(Serializer.Deserialize(s), datenabruffreieSucheantwort1333)
    End Function

    Public Overridable Shadows Function SaveToFile(fileName As String, encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName, encoding)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Overridable Shadows Function SaveToFile(fileName As String, ByRef exception As System.Exception) As Boolean
        Return Me.SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
    End Function

    Public Overridable Shadows Sub SaveToFile(fileName As String)
        Me.SaveToFile(fileName, System.Text.Encoding.UTF8)
    End Sub

    Public Overridable Shadows Sub SaveToFile(fileName As String, encoding as System.Text.Encoding)
        Dim sw As System.IO.StreamWriter = Nothing
        Try
            Dim xml As String = Me.Serialize(encoding)
            sw = New System.IO.StreamWriter(fileName, False, encoding)
            sw.WriteLine(xml)
            sw.Close()
        Finally
            If (sw IsNot Nothing) Then
                sw.Dispose()
            End If
        End Try
    End Sub

    Public Shared Function LoadFromFile(fileName As String, encoding As System.Text.Encoding, ByRef obj As datenabruffreieSucheantwort1333, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName, encoding)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As datenabruffreieSucheantwort1333, ByRef exception As System.Exception) As Boolean
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
    End Function

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As datenabruffreieSucheantwort1333) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(fileName As String) As datenabruffreieSucheantwort1333
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
    End Function

    Public Shared Function LoadFromFile(fileName As String, encoding As System.Text.Encoding) As datenabruffreieSucheantwort1333
        Dim fs As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            fs = New System.IO.FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New System.IO.StreamReader(fs, encoding)
            Dim xml As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            Return Deserialize(xml)
        Finally
            If (fs IsNot Nothing) Then
                fs.Dispose()
            End If
            If (sr IsNot Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.osci.de/xmeld30", TypeName:="type.FreieSuche.SuchanfrageAntwort")> _
Public Class typeFreieSucheSuchanfrageAntwort

    Private mitems As System.Collections.Generic.List(Of Object)

    <System.Xml.Serialization.XmlElementAttribute("auskunft", GetType(typeFreieSucheAuskunft)), _
     System.Xml.Serialization.XmlElementAttribute("rueckweisung", GetType(typeDatenabrufSuchanfrageNichtMoeglich))> _
    Public Property Items() As System.Collections.Generic.List(Of Object)
        Get
            Return mitems
        End Get
        Set(Value As System.Collections.Generic.List(Of Object))
            mitems = Value
        End Set
    End Property

    Public Sub New()
        mitems = New System.Collections.Generic.List(Of Object)()
    End Sub


    ' --- XML SERIALIZATION STUFF ---------------------------------------------

    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
    Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
        Get
            If (sSerializer Is Nothing) Then
                sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typeFreieSucheSuchanfrageAntwort))
            End If
            Return sSerializer
        End Get
    End Property


    Public Overridable Function Serialize(encoding As System.Text.Encoding) As String
        Dim sw As System.IO.StreamReader = Nothing
        Dim ms As System.IO.MemoryStream = Nothing
        Try
            ms = New System.IO.MemoryStream()
            Dim writerSettings As New System.Xml.XmlWriterSettings()
            writerSettings.Encoding = encoding
            Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, writerSettings)
            Serializer.Serialize(writer, Me)
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            sw = New System.IO.StreamReader(ms, encoding)
            Return sw.ReadToEnd
        Finally
            If (sw IsNot Nothing) Then
                sw.Dispose()
            End If
            If (ms IsNot Nothing) Then
                ms.Dispose()
            End If
        End Try
    End Function

    Public Overridable Function Serialize() As String
        Return Me.Serialize(System.Text.Encoding.UTF8)
    End Function

    Public Shared Function Deserialize(input As String, ByRef obj As typeFreieSucheSuchanfrageAntwort, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(input As String, ByRef obj As typeFreieSucheSuchanfrageAntwort) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(input As String) As typeFreieSucheSuchanfrageAntwort
        Dim sr As System.IO.StringReader = Nothing
        Try
            sr = New System.IO.StringReader(input)
            Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(sr)), typeFreieSucheSuchanfrageAntwort)
        Finally
            If (sr IsNot Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

    Public Shared Function Deserialize(s As System.IO.Stream) As typeFreieSucheSuchanfrageAntwort
        Return CType(Serializer.Deserialize(s), typeFreieSucheSuchanfrageAntwort)
    End Function

    Public Overridable Function SaveToFile(fileName As String, encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName, encoding)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Overridable Function SaveToFile(fileName As String, ByRef exception As System.Exception) As Boolean
        Return Me.SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
    End Function

    Public Overridable Sub SaveToFile(fileName As String)
        Me.SaveToFile(fileName, System.Text.Encoding.UTF8)
    End Sub

    Public Overridable Sub SaveToFile(fileName As String, encoding as System.Text.Encoding)
        Dim sw As System.IO.StreamWriter = Nothing
        Try
            Dim xml As String = Me.Serialize(encoding)
            sw = New System.IO.StreamWriter(fileName, False, encoding)
            sw.WriteLine(xml)
            sw.Close()
        Finally
            If (sw IsNot Nothing) Then
                sw.Dispose()
            End If
        End Try
    End Sub

    Public Shared Function LoadFromFile(fileName As String, encoding As System.Text.Encoding, ByRef obj As typeFreieSucheSuchanfrageAntwort, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName, encoding)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As typeFreieSucheSuchanfrageAntwort, ByRef exception As System.Exception) As Boolean
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
    End Function

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As typeFreieSucheSuchanfrageAntwort) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(fileName As String) As typeFreieSucheSuchanfrageAntwort
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
    End Function

    Public Shared Function LoadFromFile(fileName As String, encoding As System.Text.Encoding) As typeFreieSucheSuchanfrageAntwort
        Dim fs As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            fs = New System.IO.FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New System.IO.StreamReader(fs, encoding)
            Dim xml As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            Return Deserialize(xml)
        Finally
            If (fs IsNot Nothing) Then
                fs.Dispose()
            End If
            If (sr IsNot Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.osci.de/xmeld30", TypeName:="type.FreieSuche.Auskunft")> _
Public Class typeFreieSucheAuskunft

    Private mergebnisstatus As CodeDatenabrufErgebnisstatus

    Private mperson As System.Collections.Generic.List(Of typeFreieSucheAbrufdaten)

    Public Property ergebnisstatus() As CodeDatenabrufErgebnisstatus
        Get
            Return mergebnisstatus
        End Get
        Set(Value As CodeDatenabrufErgebnisstatus)
            mergebnisstatus = Value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("person")> _
    Public Property person() As System.Collections.Generic.List(Of typeFreieSucheAbrufdaten)
        Get
            Return mperson
        End Get
        Set(Value As System.Collections.Generic.List(Of typeFreieSucheAbrufdaten))
            mperson = Value
        End Set
    End Property

    Public Sub New()
        mperson = New System.Collections.Generic.List(Of typeFreieSucheAbrufdaten)()
        mergebnisstatus = New CodeDatenabrufErgebnisstatus()
    End Sub


    ' --- XML SERIALIZATION STUFF ---------------------------------------------

    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
    Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
        Get
            If (sSerializer Is Nothing) Then
                sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typeFreieSucheAuskunft))
            End If
            Return sSerializer
        End Get
    End Property

    Public Overridable Function Serialize(encoding As System.Text.Encoding) As String
        Dim sw As System.IO.StreamReader = Nothing
        Dim ms As System.IO.MemoryStream = Nothing
        Try
            ms = New System.IO.MemoryStream()
            Dim writerSettings As New System.Xml.XmlWriterSettings()
            writerSettings.Encoding = encoding
            Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, writerSettings)
            Serializer.Serialize(writer, Me)
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            sw = New System.IO.StreamReader(ms, encoding)
            Return sw.ReadToEnd
        Finally
            If (sw IsNot Nothing) Then
                sw.Dispose()
            End If
            If (ms IsNot Nothing) Then
                ms.Dispose()
            End If
        End Try
    End Function

    Public Overridable Function Serialize() As String
        Return Me.Serialize(System.Text.Encoding.UTF8)
    End Function

    Public Shared Function Deserialize(input As String, ByRef obj As typeFreieSucheAuskunft, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(input As String, ByRef obj As typeFreieSucheAuskunft) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(input As String) As typeFreieSucheAuskunft
        Dim sr As System.IO.StringReader = Nothing
        Try
            sr = New System.IO.StringReader(input)
            Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(sr)), typeFreieSucheAuskunft)
        Finally
            If (sr IsNot Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

    Public Shared Function Deserialize(s As System.IO.Stream) As typeFreieSucheAuskunft
        Return CType(Serializer.Deserialize(s), typeFreieSucheAuskunft)
    End Function

    Public Overridable Function SaveToFile(fileName As String, encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName, encoding)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Overridable Function SaveToFile(fileName As String, ByRef exception As System.Exception) As Boolean
        Return Me.SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
    End Function

    Public Overridable Sub SaveToFile(fileName As String)
        Me.SaveToFile(fileName, System.Text.Encoding.UTF8)
    End Sub

    Public Overridable Sub SaveToFile(fileName As String, encoding as System.Text.Encoding)
        Dim sw As System.IO.StreamWriter = Nothing
        Try
            Dim xml As String = Me.Serialize(encoding)
            sw = New System.IO.StreamWriter(fileName, False, encoding)
            sw.WriteLine(xml)
            sw.Close()
        Finally
            If (sw IsNot Nothing) Then
                sw.Dispose()
            End If
        End Try
    End Sub

    Public Shared Function LoadFromFile(fileName As String, encoding As System.Text.Encoding, ByRef obj As typeFreieSucheAuskunft, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName, encoding)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As typeFreieSucheAuskunft, ByRef exception As System.Exception) As Boolean
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
    End Function

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As typeFreieSucheAuskunft) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(fileName As String) As typeFreieSucheAuskunft
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
    End Function

    Public Shared Function LoadFromFile(fileName As String, encoding As System.Text.Encoding) As typeFreieSucheAuskunft
        Dim fs As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            fs = New System.IO.FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New System.IO.StreamReader(fs, encoding)
            Dim xml As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            Return Deserialize(xml)
        Finally
            If (fs IsNot Nothing) Then
                fs.Dispose()
            End If
            If (sr IsNot Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

End Class
End Namespace
