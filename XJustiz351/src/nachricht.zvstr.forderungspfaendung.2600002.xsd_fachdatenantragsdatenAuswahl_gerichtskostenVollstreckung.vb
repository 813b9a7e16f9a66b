' Holds exactly one of three alternatives in the single Item property: an elektronischeKostenmarke
' object, a gerichtskostenbefreiungGemaess string or a sepa-mandat Boolean. When writing, the
' runtime type of Item selects which element the serializer writes; when reading, the element
' found selects the type stored in Item. Conversion to and from strings, files and streams works
' as in the other classes, through one shared serializer created on first use.
Imports System.ComponentModel
Imports System.IO
Imports System.Xml.Serialization

<Serializable(),
 System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.8.9037.0"),
 DesignerCategory("code"),
 XmlType(AnonymousType:=True, [Namespace]:="http://www.xjustiz.de")>
Public Class nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenAuswahl_gerichtskostenVollstreckung

    Private _shouldSerializeItem As Boolean

    ''' <summary>
    ''' Typed as Object so it can hold any of the three alternatives; only those three types can be
    ''' serialized.
    ''' </summary>
    Private mitem As Object

    Private Shared _serializerXml As XmlSerializer

    ''' <summary>
    ''' Type-to-element mapping: a
    ''' nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenAuswahl_gerichtskostenVollstreckungElektronischeKostenmarke
    ''' instance is written as elektronischeKostenmarke, a String as gerichtskostenbefreiungGemaess
    ''' and a Boolean as sepa-mandat. For example, Item = True gives a sepa-mandat element
    ''' containing true. Any other type, such as an Integer, makes Serialize throw
    ''' InvalidOperationException.
    ''' </summary>
    <XmlElement("elektronischeKostenmarke", GetType(nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenAuswahl_gerichtskostenVollstreckungElektronischeKostenmarke))>
    <XmlElement("gerichtskostenbefreiungGemaess", GetType(String))>
    <XmlElement("sepa-mandat", GetType(Boolean))>
    Public Property Item As Object
        Get
            Return mitem
        End Get
        Set(value As Object)
            mitem = value
            _shouldSerializeItem = True
        End Set
    End Property

    ''' <summary>
    ''' Built when the shared field is found to be Nothing, and reused afterwards.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenAuswahl_gerichtskostenVollstreckung))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Only Nothing omits the element. Item = False is a boxed Boolean, not Nothing, so it still
    ''' produces a sepa-mandat element with the value false.
    ''' </summary>
    Public Overridable Function ShouldSerializeItem() As Boolean
        Return Not Object.Equals(mitem, Nothing)
    End Function

    ''' <summary>
    ''' Writes the chosen alternative inside the wrapper as indented XML into a memory buffer and
    ''' returns it as a string.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim streamReader As StreamReader = Nothing
        Dim memoryStream As MemoryStream = Nothing
        Try
            memoryStream = New MemoryStream()
            Dim xmlWriterSettings As New System.Xml.XmlWriterSettings()
            xmlWriterSettings.Indent = True
            xmlWriterSettings.IndentChars = "  "
            xmlWriterSettings.NewLineOnAttributes = True
            Dim xmlWriter As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(memoryStream, xmlWriterSettings)
            SerializerXml.Serialize(xmlWriter, Me)
            ' Rewinds the buffer, because reading from the write position would return an empty
            ' string.
            memoryStream.Seek(0, SeekOrigin.Begin)
            streamReader = New StreamReader(memoryStream)
            Return streamReader.ReadToEnd()
        Finally
            If streamReader IsNot Nothing Then
                streamReader.Dispose()
            End If
            If memoryStream IsNot Nothing Then
                memoryStream.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Clears obj and exception first, so a parse failure leaves obj as Nothing and stores the
    ''' exception for the caller.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenAuswahl_gerichtskostenVollstreckung, ByRef exception As System.Exception) As Boolean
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

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenAuswahl_gerichtskostenVollstreckung) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Throws for Nothing input or for XML that does not fit this type; a child element outside the
    ''' three alternatives is not placed in Item.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenAuswahl_gerichtskostenVollstreckung
        Dim stringReader As StringReader = Nothing
        Try
            stringReader = New StringReader(input)
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)), nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenAuswahl_gerichtskostenVollstreckung)
        Finally
            If stringReader IsNot Nothing Then
                stringReader.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Reads from the stream's current position and leaves the stream open.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenAuswahl_gerichtskostenVollstreckung
        Return CType(SerializerXml.Deserialize(s), nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenAuswahl_gerichtskostenVollstreckung)
    End Function

    ''' <summary>
    ''' Returns False with the caught exception instead of throwing.
    ''' </summary>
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
    ''' Serializes before opening the file, so a failure there does not overwrite an existing file;
    ''' the written text is followed by a line break.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize()
            Dim xmlFile As New FileInfo(fileName)
            streamWriter = xmlFile.CreateText()
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            If streamWriter IsNot Nothing Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Failures from opening, reading or parsing all end with obj as Nothing and the exception set.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenAuswahl_gerichtskostenVollstreckung, ByRef exception As System.Exception) As Boolean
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

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenAuswahl_gerichtskostenVollstreckung) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Needs an existing file, reads all of it and closes it before Deserialize(String) parses the
    ''' text.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrforderungspfaendung2600002FachdatenAntragsdatenAuswahl_gerichtskostenVollstreckung
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            file.Close()
            Return Deserialize(xmlString)
        Finally
            If file IsNot Nothing Then
                file.Dispose()
            End If
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function

End Class
