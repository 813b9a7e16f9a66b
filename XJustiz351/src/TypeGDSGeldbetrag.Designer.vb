#Region "Imports"

Imports System
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Imports System.CodeDom.Compiler
Imports System.ComponentModel

#End Region

<SerializableAttribute()> _
<GeneratedCodeAttribute("System.Xml", "4.8.9037.0")> _
<DesignerCategoryAttribute("code")> _
<XmlType(TypeName:="Type.GDS.Geldbetrag", [Namespace]:="http://www.xjustiz.de")> _
Public Class TypeGDSGeldbetrag

    Private _shouldSerializezahl As Boolean
    Private mzahl As Double
    Private mauswahl_waehrung As TypeGDSGeldbetragAuswahl_waehrung

    Public Property zahl() As Double
        Get
            Return Me.mzahl
        End Get
        Set(ByVal value As Double)
            Me.mzahl = value
            _shouldSerializezahl = True
        End Set
    End Property

    Public Property auswahl_waehrung() As TypeGDSGeldbetragAuswahl_waehrung
        Get
            Return Me.mauswahl_waehrung
        End Get
        Set(ByVal value As TypeGDSGeldbetragAuswahl_waehrung)
            Me.mauswahl_waehrung = value
        End Set
    End Property

    Private Shared _serializerXml As XmlSerializer


    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                Dim factory As XmlSerializerFactory
                factory = New XmlSerializerFactory()
                _serializerXml = factory.CreateSerializer(GetType(TypeGDSGeldbetrag))
                Return _serializerXml
            Else
                Return _serializerXml
            End If
        End Get
    End Property

    Public Overridable Function ShouldSerializezahl() As Boolean
        Return Not Object.Equals(mzahl, Nothing)
    End Function

    Public Overridable Function ShouldSerializeauswahl_waehrung() As Boolean
        Return Not Object.Equals(mauswahl_waehrung, Nothing)
    End Function

    Public Overridable Function Serialize() As String
        Dim reader As StreamReader
        Dim str As MemoryStream
        Dim xmlOut As XmlWriter
        Dim settings As XmlWriterSettings

        reader = Nothing
        str = Nothing
        Try
            str = New MemoryStream()

            settings = New XmlWriterSettings()
            settings.Indent = True
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = True

            xmlOut = XmlWriter.Create(str, settings)
            SerializerXml.Serialize(xmlOut, Me)

            str.Seek(0, SeekOrigin.Begin)

            reader = New StreamReader(str)
            Return reader.ReadToEnd
        Finally
            If (Not (reader) Is Nothing) Then
                reader.Dispose
            End If

            If (Not (str) Is Nothing) Then
                str.Dispose
            End If

        End Try
    End Function

    Public Shared Function Deserialize(input As String, ByRef obj As TypeGDSGeldbetrag, ByRef exception As Exception) As Boolean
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

    Public Shared Function Deserialize(input As String, ByRef obj As TypeGDSGeldbetrag) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(input As String) As TypeGDSGeldbetrag
        Dim stringReader As StringReader

        stringReader = Nothing
        Try
            stringReader = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)), TypeGDSGeldbetrag)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose
            End If

        End Try
    End Function

    Public Shared Function Deserialize(s As Stream) As TypeGDSGeldbetrag
        Return CType(SerializerXml.Deserialize(s), TypeGDSGeldbetrag)
    End Function

    Public Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Overridable Sub SaveToFile(fileName As String)
        Dim streamWriter As StreamWriter

        streamWriter = Nothing
        Try
            Dim xmlString As String

            xmlString = Serialize()
            Dim fi As FileInfo

            fi = New FileInfo(fileName)

            streamWriter = fi.CreateText()

            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If

        End Try
    End Sub

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeGDSGeldbetrag, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeGDSGeldbetrag) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(fileName As String) As TypeGDSGeldbetrag
        Dim file As FileStream
        Dim sr As StreamReader

        file = Nothing
        sr = Nothing
        Try
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String

            xmlString = sr.ReadToEnd()
            sr.Close()

            file.Close()

            Return Deserialize(xmlString)
        Finally
            If (Not (file) Is Nothing) Then
                file.Dispose
            End If

            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If

        End Try
    End Function
End Class

<SerializableAttribute()> _
<GeneratedCodeAttribute("System.Xml", "4.8.9037.0")> _
<DesignerCategoryAttribute("code")> _
<XmlType(AnonymousType:=True, [Namespace]:="http://www.xjustiz.de")> _
Public Class TypeGDSGeldbetragAuswahl_waehrung

    Private _shouldSerializeItem As Boolean
    Private mitem As Object

    <XmlElementAttribute("historischeWaehrung", GetType(String)), XmlElementAttribute("waehrung", GetType(CodeGDSWaehrungTyp3))> _
    Public Property Item() As Object
        Get
            Return Me.mitem
        End Get
        Set(ByVal value As Object)
            Me.mitem = value
            _shouldSerializeItem = True
        End Set
    End Property

    Private Shared _serializerXml As XmlSerializer


    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                Dim factory As XmlSerializerFactory
                factory = New XmlSerializerFactory()
                _serializerXml = factory.CreateSerializer(GetType(TypeGDSGeldbetragAuswahl_waehrung))
                Return _serializerXml
            Else
                Return _serializerXml
            End If
        End Get
    End Property

    Public Overridable Function ShouldSerializeItem() As Boolean
        Return Not Object.Equals(mitem, Nothing)
    End Function

    Public Overridable Function Serialize() As String
        Dim reader As StreamReader
        Dim str As MemoryStream
        Dim xmlOut As XmlWriter
        Dim settings As XmlWriterSettings

        reader = Nothing
        str = Nothing
        Try
            str = New MemoryStream()

            settings = New XmlWriterSettings()
            settings.Indent = True
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = True

            xmlOut = XmlWriter.Create(str, settings)
            SerializerXml.Serialize(xmlOut, Me)

            str.Seek(0, SeekOrigin.Begin)

            reader = New StreamReader(str)
            Return reader.ReadToEnd
        Finally
            If (Not (reader) Is Nothing) Then
                reader.Dispose
            End If

            If (Not (str) Is Nothing) Then
                str.Dispose
            End If

        End Try
    End Function

    Public Shared Function Deserialize(input As String, ByRef obj As TypeGDSGeldbetragAuswahl_waehrung, ByRef exception As Exception) As Boolean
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

    Public Shared Function Deserialize(input As String, ByRef obj As TypeGDSGeldbetragAuswahl_waehrung) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(input As String) As TypeGDSGeldbetragAuswahl_waehrung
        Dim stringReader As StringReader

        stringReader = Nothing
        Try
            stringReader = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)), TypeGDSGeldbetragAuswahl_waehrung)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose
            End If

        End Try
    End Function

    Public Shared Function Deserialize(s As Stream) As TypeGDSGeldbetragAuswahl_waehrung
        Return CType(SerializerXml.Deserialize(s), TypeGDSGeldbetragAuswahl_waehrung)
    End Function

    Public Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Overridable Sub SaveToFile(fileName As String)
        Dim streamWriter As StreamWriter

        streamWriter = Nothing
        Try
            Dim xmlString As String

            xmlString = Serialize()
            Dim fi As FileInfo

            fi = New FileInfo(fileName)

            streamWriter = fi.CreateText()

            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If

        End Try
    End Sub

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeGDSGeldbetragAuswahl_waehrung, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeGDSGeldbetragAuswahl_waehrung) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(fileName As String) As TypeGDSGeldbetragAuswahl_waehrung
        Dim file As FileStream
        Dim sr As StreamReader

        file = Nothing
        sr = Nothing
        Try
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String

            xmlString = sr.ReadToEnd()
            sr.Close()

            file.Close()

            Return Deserialize(xmlString)
        Finally
            If (Not (file) Is Nothing) Then
                file.Dispose
            End If

            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If

        End Try
    End Function
End Class
