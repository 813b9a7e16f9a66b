' Maps two XJustiz schema types to XML: the named type Type.GDS.Behoerde, whose single Object
' property carries exactly one of four alternative elements, and an anonymous structured
' Aktenzeichen built from ten optional parts. Each class keeps its own shared XmlSerializer,
' created on first use, which drives Serialize and every Deserialize overload, while SaveToFile
' and LoadFromFile only add file access around those string methods. ShouldSerialize methods,
' which XmlSerializer finds through their naming pattern, decide which members are written. Every
' operation exists in a throwing form and a Boolean form that returns the caught exception through
' a ByRef parameter.
Option Explicit On
Option Strict On

Imports System
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

''' <summary>
''' Datenstruktur des Datentyps "Type.GDS.Behoerde".
''' </summary>
<System.Serializable(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 XmlTypeAttribute(TypeName:="Type.GDS.Behoerde", [Namespace]:="http://www.xjustiz.de")>
Public Class TypeGDSBehoerde

    ''' <summary>
    ''' Becomes True on every assignment to Item, even when the assigned value is Nothing; inclusion
    ''' in the XML is decided by ShouldSerializeItem.
    ''' </summary>
    Private _shouldSerializeItem As Boolean

    Private mitem As Object

    Private Shared _serializerXml As XmlSerializer

    ''' <summary>
    ''' The runtime type of Item resolves this four-way choice: a TypeGDSRefBeteiligtennummer is
    ''' written as beteiligter, a CodeGDSGerichteTyp3 as gericht, a CodeGDSPolizeibehoerdenTyp3 as
    ''' polizeibehoerde and a String as sonstige. On reading, the element name selects the type.
    ''' Because each type is listed once, the mapping works in both directions; a value of an
    ''' unlisted type cannot be serialized.
    ''' </summary>
    <XmlElementAttribute("beteiligter", GetType(TypeGDSRefBeteiligtennummer)),
     XmlElementAttribute("gericht", GetType(CodeGDSGerichteTyp3)),
     XmlElementAttribute("polizeibehoerde", GetType(CodeGDSPolizeibehoerdenTyp3)),
     XmlElementAttribute("sonstige", GetType(String))>
    Public Property Item() As Object
        Get
            Return mitem
        End Get
        Set(ByVal value As Object)
            mitem = value
            _shouldSerializeItem = True
        End Set
    End Property

    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            ' The first access creates the serializer, and later calls reuse the same instance for
            ' all objects of this class.
            If (_serializerXml Is Nothing) Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeGDSBehoerde))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' When Item is Nothing no choice element is written, so an instance without a value serializes
    ''' to a root element with no children.
    ''' </summary>
    Public Overridable Function ShouldSerializeItem() As Boolean
        Return Not Object.Equals(mitem, Nothing)
    End Function

    ''' <summary>
    ''' Returns indented XML text: the serializer writes this instance into a memory stream, which
    ''' is then rewound and read back into a string. Changing the settings here alters only layout,
    ''' not content.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim reader As StreamReader = Nothing
        Dim stream As MemoryStream = Nothing
        Try
            stream = New MemoryStream()
            Dim settings As XmlWriterSettings = New XmlWriterSettings()
            settings.Indent = True
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = True
            Dim writer As XmlWriter = XmlWriter.Create(stream, settings)
            SerializerXml.Serialize(writer, Me)
            stream.Seek(0, SeekOrigin.Begin)
            reader = New StreamReader(stream)
            Return reader.ReadToEnd()
        Finally
            If (reader IsNot Nothing) Then
                reader.Dispose()
            End If
            If (stream IsNot Nothing) Then
                stream.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Resets obj and exception before trying, so after a False result obj is Nothing and exception
    ''' holds the cause, for example an ArgumentNullException when input is Nothing.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSBehoerde, ByRef exception As System.Exception) As Boolean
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

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSBehoerde) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Throwing core of the string overloads; text that is not well-formed XML, or whose root
    ''' element this serializer does not map, surfaces as an InvalidOperationException.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As TypeGDSBehoerde
        Dim reader As StringReader = Nothing
        Try
            reader = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(reader)), TypeGDSBehoerde)
        Finally
            If (reader IsNot Nothing) Then
                reader.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Parses from the stream's current position and leaves the stream open, so closing it stays
    ''' with the caller.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As TypeGDSBehoerde
        Return CType(SerializerXml.Deserialize(s), TypeGDSBehoerde)
    End Function

    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Serialize runs before the file is created, so an exception there leaves any existing file
    ''' unchanged; CreateText overwrites an existing file rather than appending to it.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim writer As StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize()
            Dim outputFile As FileInfo = New FileInfo(fileName)
            writer = outputFile.CreateText()
            writer.WriteLine(xmlString)
            writer.Close()
        Finally
            If (writer IsNot Nothing) Then
                writer.Dispose()
            End If
        End Try
    End Sub

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSBehoerde, ByRef exception As System.Exception) As Boolean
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

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSBehoerde) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Opens the file read-only and fails with FileNotFoundException when it does not exist; the
    ''' text is read completely and the file closed before parsing starts.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeGDSBehoerde
        Dim inputStream As FileStream = Nothing
        Dim inputReader As StreamReader = Nothing
        Try
            inputStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            inputReader = New StreamReader(inputStream)
            Dim xmlString As String = inputReader.ReadToEnd()
            inputReader.Close()
            inputStream.Close()
            Return Deserialize(xmlString)
        Finally
            If (inputStream IsNot Nothing) Then
                inputStream.Dispose()
            End If
            If (inputReader IsNot Nothing) Then
                inputReader.Dispose()
            End If
        End Try
    End Function
End Class

''' <summary>
''' Datenstruktur eines vordefinierten komplexen Typs XML-Schemas mit dem Namen GDS_AktenzeichenAuswahl_aktenzeichenAktenzeichenstrukturiert.
''' </summary>
<System.Serializable(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.xjustiz.de")>
Public Class TypeGDSAktenzeichenAuswahl_aktenzeichenAktenzeichenstrukturiert

    ''' <summary>
    ''' The structured Aktenzeichen has ten independent optional parts: nine plain strings and one,
    ''' register, of type CodeGDSRegisterzeichenTyp3. No part depends on another, and this class
    ''' neither validates nor normalises any of them; values are stored and written as given.
    ''' </summary>
    Private msachgebietsschluessel As String

    Private mzusatzkennung As String

    Private mabteilung As String

    ''' <summary>
    ''' The only member that is not a String, which is why its ShouldSerialize method uses a
    ''' different test from the other nine.
    ''' </summary>
    Private mregister As CodeGDSRegisterzeichenTyp3

    Private mlaufendeNummer As String

    Private mjahr As String

    Private mvorsatz As String

    Private mzusatz As String

    Private mdezernat As String

    Private merfassungsdatum As String

    Private Shared _serializerXml As XmlSerializer

    ''' <summary>
    ''' XmlSerializer writes the parts in property declaration order, from sachgebietsschluessel
    ''' through erfassungsdatum, so moving a property changes the element order in the output.
    ''' </summary>
    Public Property sachgebietsschluessel() As String
        Get
            Return msachgebietsschluessel
        End Get
        Set(ByVal value As String)
            msachgebietsschluessel = value
        End Set
    End Property

    Public Property zusatzkennung() As String
        Get
            Return mzusatzkennung
        End Get
        Set(ByVal value As String)
            mzusatzkennung = value
        End Set
    End Property

    Public Property abteilung() As String
        Get
            Return mabteilung
        End Get
        Set(ByVal value As String)
            mabteilung = value
        End Set
    End Property

    Public Property register() As CodeGDSRegisterzeichenTyp3
        Get
            Return mregister
        End Get
        Set(ByVal value As CodeGDSRegisterzeichenTyp3)
            mregister = value
        End Set
    End Property

    Public Property laufendeNummer() As String
        Get
            Return mlaufendeNummer
        End Get
        Set(ByVal value As String)
            mlaufendeNummer = value
        End Set
    End Property

    Public Property jahr() As String
        Get
            Return mjahr
        End Get
        Set(ByVal value As String)
            mjahr = value
        End Set
    End Property

    Public Property vorsatz() As String
        Get
            Return mvorsatz
        End Get
        Set(ByVal value As String)
            mvorsatz = value
        End Set
    End Property

    Public Property zusatz() As String
        Get
            Return mzusatz
        End Get
        Set(ByVal value As String)
            mzusatz = value
        End Set
    End Property

    Public Property dezernat() As String
        Get
            Return mdezernat
        End Get
        Set(ByVal value As String)
            mdezernat = value
        End Set
    End Property

    ''' <summary>
    ''' Held as a String, so no date format is parsed or checked here; whatever text is stored is
    ''' written unchanged.
    ''' </summary>
    Public Property erfassungsdatum() As String
        Get
            Return merfassungsdatum
        End Get
        Set(ByVal value As String)
            merfassungsdatum = value
        End Set
    End Property

    ''' <summary>
    ''' Built lazily once and then shared by every instance of this structured type.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeGDSAktenzeichenAuswahl_aktenzeichenAktenzeichenstrukturiert))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Tests mregister with Object.Equals against Nothing instead of String.IsNullOrEmpty, since
    ''' register is the one part that is not a String.
    ''' </summary>
    Public Overridable Function ShouldSerializeregister() As Boolean
        Return Not Object.Equals(mregister, Nothing)
    End Function
    ''' <summary>
    ''' Each string part uses the same test: Nothing and a zero-length string both count as unset,
    ''' so an element is written only when the value has at least one character. For example, if
    ''' only jahr and laufendeNummer hold non-empty text, those are the only string parts that
    ''' appear in the output.
    ''' </summary>
    Public Overridable Function ShouldSerializesachgebietsschluessel() As Boolean
        Return Not String.IsNullOrEmpty(sachgebietsschluessel)
    End Function
    Public Overridable Function ShouldSerializezusatzkennung() As Boolean
        Return Not String.IsNullOrEmpty(zusatzkennung)
    End Function
    Public Overridable Function ShouldSerializeabteilung() As Boolean
        Return Not String.IsNullOrEmpty(abteilung)
    End Function
    Public Overridable Function ShouldSerializelaufendeNummer() As Boolean
        Return Not String.IsNullOrEmpty(laufendeNummer)
    End Function
    Public Overridable Function ShouldSerializejahr() As Boolean
        Return Not String.IsNullOrEmpty(jahr)
    End Function
    Public Overridable Function ShouldSerializevorsatz() As Boolean
        Return Not String.IsNullOrEmpty(vorsatz)
    End Function
    Public Overridable Function ShouldSerializezusatz() As Boolean
        Return Not String.IsNullOrEmpty(zusatz)
    End Function
    Public Overridable Function ShouldSerializedezernat() As Boolean
        Return Not String.IsNullOrEmpty(dezernat)
    End Function
    Public Overridable Function ShouldSerializeerfassungsdatum() As Boolean
        Return Not String.IsNullOrEmpty(erfassungsdatum)
    End Function

    ''' <summary>
    ''' Same in-memory round trip as the other classes; the output contains only the parts whose
    ''' ShouldSerialize method returned True.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim reader As StreamReader = Nothing
        Dim stream As MemoryStream = Nothing
        Try
            stream = New MemoryStream()
            Dim settings As XmlWriterSettings = New XmlWriterSettings()
            settings.Indent = True
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = True
            Dim writer As XmlWriter = XmlWriter.Create(stream, settings)
            SerializerXml.Serialize(writer, Me)
            stream.Seek(0, SeekOrigin.Begin)
            reader = New StreamReader(stream)
            Return reader.ReadToEnd()
        Finally
            If (reader IsNot Nothing) Then
                reader.Dispose()
            End If
            If (stream IsNot Nothing) Then
                stream.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Never throws: on failure obj is Nothing, the method returns False, and the cause is in
    ''' exception.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSAktenzeichenAuswahl_aktenzeichenAktenzeichenstrukturiert, ByRef exception As System.Exception) As Boolean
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

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSAktenzeichenAuswahl_aktenzeichenAktenzeichenstrukturiert) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Each parsed part reaches its property through the setter, and parts absent from the XML keep
    ''' their Nothing default.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As TypeGDSAktenzeichenAuswahl_aktenzeichenAktenzeichenstrukturiert
        Dim reader As StringReader = Nothing
        Try
            reader = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(reader)), TypeGDSAktenzeichenAuswahl_aktenzeichenAktenzeichenstrukturiert)
        Finally
            If (reader IsNot Nothing) Then
                reader.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Stream variant, in which the caller opens and closes the stream.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As TypeGDSAktenzeichenAuswahl_aktenzeichenAktenzeichenstrukturiert
        Return CType(SerializerXml.Deserialize(s), TypeGDSAktenzeichenAuswahl_aktenzeichenAktenzeichenstrukturiert)
    End Function

    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes the text from Serialize plus a trailing line break to fileName, replacing any
    ''' previous content.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim writer As StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize()
            Dim outputFile As FileInfo = New FileInfo(fileName)
            writer = outputFile.CreateText()
            writer.WriteLine(xmlString)
            writer.Close()
        Finally
            If (writer IsNot Nothing) Then
                writer.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Boolean form for callers that do not want exceptions: a missing file or bad XML yields
    ''' False, with obj set to Nothing.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSAktenzeichenAuswahl_aktenzeichenAktenzeichenstrukturiert, ByRef exception As System.Exception) As Boolean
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

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSAktenzeichenAuswahl_aktenzeichenAktenzeichenstrukturiert) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' The load path ends in Deserialize(String), so the file content is held in memory as one
    ''' string before parsing; on any failure the Finally block still releases the file.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeGDSAktenzeichenAuswahl_aktenzeichenAktenzeichenstrukturiert
        Dim inputStream As FileStream = Nothing
        Dim inputReader As StreamReader = Nothing
        Try
            inputStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            inputReader = New StreamReader(inputStream)
            Dim xmlString As String = inputReader.ReadToEnd()
            inputReader.Close()
            inputStream.Close()
            Return Deserialize(xmlString)
        Finally
            If (inputStream IsNot Nothing) Then
                inputStream.Dispose()
            End If
            If (inputReader IsNot Nothing) Then
                inputReader.Dispose()
            End If
        End Try
    End Function
End Class
