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
<XmlType(TypeName:="Type.GDS.Verfahrensgegenstand", [Namespace]:="http://www.xjustiz.de")> _
Public Class TypeGDSVerfahrensgegenstand

    Private mgegenstand As String
    Private mgegenstandswert As TypeGDSGeldbetrag
    Private mauswahl_zeitraumDesVerwaltungsaktes As TypeGDSVerfahrensgegenstandAuswahl_zeitraumDesVerwaltungsaktes

    Public Property gegenstand() As String
        Get
            Return Me.mgegenstand
        End Get
        Set(ByVal value As String)
            Me.mgegenstand = value
        End Set
    End Property

    Public Property gegenstandswert() As TypeGDSGeldbetrag
        Get
            Return Me.mgegenstandswert
        End Get
        Set(ByVal value As TypeGDSGeldbetrag)
            Me.mgegenstandswert = value
        End Set
    End Property

    Public Property auswahl_zeitraumDesVerwaltungsaktes() As TypeGDSVerfahrensgegenstandAuswahl_zeitraumDesVerwaltungsaktes
        Get
            Return Me.mauswahl_zeitraumDesVerwaltungsaktes
        End Get
        Set(ByVal value As TypeGDSVerfahrensgegenstandAuswahl_zeitraumDesVerwaltungsaktes)
            Me.mauswahl_zeitraumDesVerwaltungsaktes = value
        End Set
    End Property

    Private Shared _serializerXml As XmlSerializer


    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                Dim factory As XmlSerializerFactory
                factory = New XmlSerializerFactory()
                _serializerXml = factory.CreateSerializer(GetType(TypeGDSVerfahrensgegenstand))
                Return _serializerXml
            Else
                Return _serializerXml
            End If
        End Get
    End Property

    Public Overridable Function ShouldSerializegegenstandswert() As Boolean
        Return Not Object.Equals(mgegenstandswert, Nothing)
    End Function

    Public Overridable Function ShouldSerializeauswahl_zeitraumDesVerwaltungsaktes() As Boolean
        Return Not Object.Equals(mauswahl_zeitraumDesVerwaltungsaktes, Nothing)
    End Function

    Public Overridable Function ShouldSerializegegenstand() As Boolean
        Return Not (String.IsNullOrEmpty(gegenstand))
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

    Public Shared Function Deserialize(input As String, ByRef obj As TypeGDSVerfahrensgegenstand, ByRef exception As Exception) As Boolean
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

    Public Shared Function Deserialize(input As String, ByRef obj As TypeGDSVerfahrensgegenstand) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(input As String) As TypeGDSVerfahrensgegenstand
        Dim stringReader As StringReader

        stringReader = Nothing
        Try
            stringReader = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)), TypeGDSVerfahrensgegenstand)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose
            End If

        End Try
    End Function

    Public Shared Function Deserialize(s As Stream) As TypeGDSVerfahrensgegenstand
        Return CType(SerializerXml.Deserialize(s), TypeGDSVerfahrensgegenstand)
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

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeGDSVerfahrensgegenstand, ByRef exception As Exception) As Boolean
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

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeGDSVerfahrensgegenstand) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(fileName As String) As TypeGDSVerfahrensgegenstand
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
Public Class TypeGDSVerfahrensgegenstandAuswahl_zeitraumDesVerwaltungsaktes

    Private _shouldSerializeItemElementName As Boolean
    Private _shouldSerializeItem As Boolean
    Private mitem As Object
    Private mitemElementName As ItemChoiceType

    <XmlElementAttribute("jahr", GetType(String), DataType:="gYear"), XmlElementAttribute("keinZeitraum", GetType(String)), XmlElementAttribute("stichtag", GetType(Date), DataType:="date"), XmlElementAttribute("zeitraum", GetType(TypeGDSXdomeaZeitraumType)), XmlChoiceIdentifierAttribute("ItemElementName")> _
    Public Property Item() As Object
        Get
            Return Me.mitem
        End Get
        Set(ByVal value As Object)
            Me.mitem = value
            _shouldSerializeItem = True
        End Set
    End Property

    <XmlIgnoreAttribute()> _
    Public Property ItemElementName() As ItemChoiceType
        Get
            Return Me.mitemElementName
        End Get
        Set(ByVal value As ItemChoiceType)
            mitemElementName = value
            _shouldSerializeItemElementName = True
        End Set
    End Property

    Private Shared _serializerXml As XmlSerializer


    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                Dim factory As XmlSerializerFactory
                factory = New XmlSerializerFactory()
                _serializerXml = factory.CreateSerializer(GetType(TypeGDSVerfahrensgegenstandAuswahl_zeitraumDesVerwaltungsaktes))
                Return _serializerXml
            Else
                Return _serializerXml
            End If
        End Get
    End Property

    Public Overridable Function ShouldSerializeItem() As Boolean
        Return Not Object.Equals(mitem, Nothing)
    End Function

    Public Overridable Function ShouldSerializeItemElementName() As Boolean
        If _shouldSerializeItemElementName Then
            Return True
        Else
            Return mitemElementName <> 0
        End If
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

    Public Shared Function Deserialize(input As String, ByRef obj As TypeGDSVerfahrensgegenstandAuswahl_zeitraumDesVerwaltungsaktes, ByRef exception As Exception) As Boolean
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

    Public Shared Function Deserialize(input As String, ByRef obj As TypeGDSVerfahrensgegenstandAuswahl_zeitraumDesVerwaltungsaktes) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(input As String) As TypeGDSVerfahrensgegenstandAuswahl_zeitraumDesVerwaltungsaktes
        Dim stringReader As StringReader

        stringReader = Nothing
        Try
            stringReader = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)), TypeGDSVerfahrensgegenstandAuswahl_zeitraumDesVerwaltungsaktes)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose
            End If

        End Try
    End Function

    Public Shared Function Deserialize(s As Stream) As TypeGDSVerfahrensgegenstandAuswahl_zeitraumDesVerwaltungsaktes
        Return CType(SerializerXml.Deserialize(s), TypeGDSVerfahrensgegenstandAuswahl_zeitraumDesVerwaltungsaktes)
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

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeGDSVerfahrensgegenstandAuswahl_zeitraumDesVerwaltungsaktes, ByRef exception As Exception) As Boolean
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

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeGDSVerfahrensgegenstandAuswahl_zeitraumDesVerwaltungsaktes) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(fileName As String) As TypeGDSVerfahrensgegenstandAuswahl_zeitraumDesVerwaltungsaktes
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
