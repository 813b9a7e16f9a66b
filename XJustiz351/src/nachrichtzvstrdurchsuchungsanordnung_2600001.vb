Option Strict On
Option Explicit On

Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

''' <summary>
''' File introduced with XJustiz Version 3.5.1
''' </summary>
<System.SerializableAttribute(),
    System.ComponentModel.DesignerCategoryAttribute("code"),
    System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.xjustiz.de"),
    System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>
Public Class nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellenAnordnungermaechtigungdauer

    ''' <summary>
    ''' Free text of the authorization, written under its own property name because no element
    ''' attribute renames it.
    ''' </summary>
    Private mbezeichnungDerErmaechtigung As String

    ''' <summary>
    ''' Kept as a String although the schema type is positiveInteger, so the duration is held as
    ''' text rather than as a number, for example "6" for six months.
    ''' </summary>
    Private mdauerermaechtigungInMonaten As String

    '''<remarks/>
    Public Property bezeichnungDerErmaechtigung() As String
        Get
            Return Me.mbezeichnungDerErmaechtigung
        End Get
        Set
            Me.mbezeichnungDerErmaechtigung = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("dauer.ermaechtigungInMonaten", DataType:="positiveInteger")>
    Public Property dauerermaechtigungInMonaten() As String
        Get
            Return Me.mdauerermaechtigungInMonaten
        End Get
        Set
            Me.mdauerermaechtigungInMonaten = value
        End Set
    End Property

#Region "Serialize/Deserialize"
    ''' <summary>
    ''' Shared by every instance of this class and stays Nothing until SerializerXml is first read.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer
    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            ' Creation is not locked, so concurrent first calls may each build a serializer; the
            ' last one assigned is kept, and both map the type the same way.
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellenAnordnungermaechtigungdauer))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' XmlSerializer finds this by its naming pattern and calls it before writing
    ''' bezeichnungDerErmaechtigung; a value that is Nothing or has no characters returns False, so
    ''' the element is left out instead of being written empty.
    ''' </summary>
    Public Overridable Function ShouldSerializebezeichnungDerErmaechtigung() As Boolean
        Return Not String.IsNullOrEmpty(Me.bezeichnungDerErmaechtigung)
    End Function

    ''' <summary>
    ''' Same rule for the duration: an unset or empty value means no dauer.ermaechtigungInMonaten
    ''' element, while "6" is written as that element with content 6.
    ''' </summary>
    Public Overridable Function ShouldSerializedauerermaechtigungInMonaten() As Boolean
        Return Not String.IsNullOrEmpty(Me.dauerermaechtigungInMonaten)
    End Function

    ''' <summary>
    ''' Writes this instance into an in-memory buffer and reads the buffer back as text, so the
    ''' result is the whole XML document, declaration included, indented by two spaces per level.
    ''' </summary>
    Public Overridable Function Serialize() As String

        Dim stream As MemoryStream = Nothing
        Dim reader As StreamReader = Nothing
        Try
            stream = New MemoryStream()

            Dim writerSettings = New XmlWriterSettings()
            writerSettings.Indent = True
            writerSettings.IndentChars = "  "
            ' Each attribute, including namespace declarations on the root, goes on its own line.
            writerSettings.NewLineOnAttributes = True

            Dim writer As XmlWriter = XmlWriter.Create(stream, writerSettings)

            ' The ShouldSerialize functions are consulted during this call to decide which
            ' elements appear.
            SerializerXml.Serialize(writer, Me)

            ' Writing leaves the position at the end of the buffer; without rewinding, ReadToEnd
            ' would return nothing.
            stream.Seek(0, SeekOrigin.Begin)

            ' The default writer settings put a UTF-8 byte order mark in front of the text;
            ' StreamReader detects and drops it, so the returned string starts at the XML
            ' declaration.
            reader = New StreamReader(stream)
            Return reader.ReadToEnd()

        Finally
            ' Disposing the reader also closes the stream, so the later Dispose on the
            ' MemoryStream has nothing left to release.
            If (reader IsNot Nothing) Then
                reader.Dispose()
            End If

            If (stream IsNot Nothing) Then
                stream.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Both ByRef outputs are cleared first, so on failure obj is Nothing and exception holds the
    ''' error, and on success exception stays Nothing; any error from parsing, including a Nothing
    ''' input or malformed XML, is caught here.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellenAnordnungermaechtigungdauer, ByRef [exception] As Exception) As Boolean
        [exception] = Nothing
        obj = Nothing
        Try
            obj = Deserialize(input)
            Return True
        Catch ex As Exception
            [exception] = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(input As String, ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellenAnordnungermaechtigungdauer) As Boolean
        ' The literal Nothing is passed ByRef, so the caught exception lands in a temporary and is
        ' discarded; only the Boolean tells the caller whether parsing worked.
        Return Deserialize(input, obj, Nothing)
    End Function

    ''' <summary>
    ''' Throws instead of reporting failure: a Nothing input fails in the StringReader constructor,
    ''' and malformed or mismatched XML fails inside the serializer.
    ''' </summary>
    Public Shared Function Deserialize(input As String) As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellenAnordnungermaechtigungdauer
        Dim stringReader As StringReader = Nothing
        Try
            stringReader = New StringReader(input)
            ' The cast matches a successful read because the shared serializer was built for this
            ' exact type.
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)), nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellenAnordnungermaechtigungdauer)
        Finally
            If (stringReader IsNot Nothing) Then
                stringReader.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Reads from the stream's current position and leaves the stream open, so the caller keeps
    ''' ownership and must dispose it.
    ''' </summary>
    Public Shared Function Deserialize(s As Stream) As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellenAnordnungermaechtigungdauer
        Return CType(SerializerXml.Deserialize(s), nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellenAnordnungermaechtigungdauer)
    End Function

    ''' <summary>
    ''' Returns True once the file is written; any error, such as a missing directory or denied
    ''' access, comes back through exception instead of being thrown.
    ''' </summary>
    Public Overridable Function SaveToFile(fileName As String, ByRef [exception] As Exception) As Boolean
        [exception] = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch e As Exception
            [exception] = e
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Serialize runs before the file is opened, so a serialization error leaves any existing file
    ''' untouched.
    ''' </summary>
    Public Overridable Sub SaveToFile(fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize()
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            ' CreateText creates the file or truncates an existing one, and writes UTF-8 text.
            streamWriter = xmlFile.CreateText()
            ' WriteLine adds a line break after the XML, so the file ends one newline longer than
            ' the string Serialize returned.
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            If (streamWriter IsNot Nothing) Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Clears obj and exception before trying, as the matching Deserialize overload does; a missing
    ''' file and bad content both end in False.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellenAnordnungermaechtigungdauer, ByRef [exception] As Exception) As Boolean
        [exception] = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            [exception] = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellenAnordnungermaechtigungdauer) As Boolean
        Return LoadFromFile(fileName, obj, Nothing)
    End Function

    ''' <summary>
    ''' Reads the whole file into memory and closes it before parsing, so the file handle is
    ''' released while the XML is still being deserialized.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String) As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellenAnordnungermaechtigungdauer
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' FileMode.Open requires an existing file and throws FileNotFoundException otherwise;
            ' with read access the default sharing still lets other readers open the file.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            file.Close()

            Return Deserialize(xmlString)
        Finally
            ' On the normal path both objects are already closed, so these calls matter when
            ' reading throws before the Close calls run.
            If (file IsNot Nothing) Then
                file.Dispose()
            End If

            If (sr IsNot Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function
#End Region
End Class

''' <summary>
''' File introduced with XJustiz Version 3.5.1
''' </summary>
<System.SerializableAttribute(),
    System.ComponentModel.DesignerCategoryAttribute("code"),
    System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.xjustiz.de"),
    System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>
Public Class nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellenAuswahl_weitereAnordnungen

    ''' <summary>
    ''' Becomes True whenever Item is assigned, including during deserialization, because the
    ''' serializer sets values through the property.
    ''' </summary>
    Private _shouldSerializeItem As Boolean
    ''' <summary>
    ''' Holds either a Boolean or a ZeitlicheBeschraenkung instance; the two XmlElement attributes
    ''' on Item tie each allowed type to its element name.
    ''' </summary>
    Private mitem As Object

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("keineZeitlicheBeschraenkung", GetType(Boolean)),
     System.Xml.Serialization.XmlElementAttribute("zeitlicheBeschraenkung", GetType(nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellenAuswahl_weitereAnordnungenZeitlicheBeschraenkung))>
    Public Property Item() As Object
        Get
            ' On reading, the element name decides the type returned here:
            ' keineZeitlicheBeschraenkung yields a Boolean and zeitlicheBeschraenkung yields a
            ' time-window object.
            Return Me.mitem
        End Get
        Set
            ' Assigning any type other than the two listed makes Serialize throw, because the
            ' serializer has element mappings for those two types only.
            Me.mitem = value
            Me._shouldSerializeItem = True
        End Set
    End Property

#Region "Serialize/Deserialize"
    ''' <summary>
    ''' Separate from the serializers of the other classes, since a shared field belongs to the
    ''' class that declares it.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer
    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellenAuswahl_weitereAnordnungen))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Item is a reference, so this is False only while nothing has been assigned, and then neither
    ''' choice element is written; a boxed Boolean False still counts as set and produces
    ''' keineZeitlicheBeschraenkung with content false.
    ''' </summary>
    Public Overridable Function ShouldSerializeItem() As Boolean
        Return Not Object.Equals(Me.mitem, Nothing)
    End Function

    ''' <summary>
    ''' Uses the same buffer-and-read-back approach as the other classes; when Item holds a
    ''' ZeitlicheBeschraenkung, its from and to times are written as children of the
    ''' zeitlicheBeschraenkung element.
    ''' </summary>
    Public Overridable Function Serialize() As String

        Dim stream As MemoryStream = Nothing
        Dim reader As StreamReader = Nothing
        Try
            stream = New MemoryStream()

            Dim writerSettings = New XmlWriterSettings()
            writerSettings.Indent = True
            writerSettings.IndentChars = "  "
            writerSettings.NewLineOnAttributes = True

            Dim writer As XmlWriter = XmlWriter.Create(stream, writerSettings)

            SerializerXml.Serialize(writer, Me)

            ' Rewinds so the reader starts at the first byte instead of the end position left by
            ' the writer.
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
    ''' Returns False with the error in exception instead of throwing, and obj is Nothing in that
    ''' case.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellenAuswahl_weitereAnordnungen, ByRef [exception] As Exception) As Boolean
        [exception] = Nothing
        obj = Nothing
        Try
            obj = Deserialize(input)
            Return True
        Catch ex As Exception
            [exception] = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(input As String, ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellenAuswahl_weitereAnordnungen) As Boolean
        ' Discards the error and returns only whether parsing worked.
        Return Deserialize(input, obj, Nothing)
    End Function

    ''' <summary>
    ''' A Nothing input makes the StringReader constructor throw before any XML is read.
    ''' </summary>
    Public Shared Function Deserialize(input As String) As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellenAuswahl_weitereAnordnungen
        Dim stringReader As StringReader = Nothing
        Try
            stringReader = New StringReader(input)
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)), nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellenAuswahl_weitereAnordnungen)
        Finally
            If (stringReader IsNot Nothing) Then
                stringReader.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' The stream stays open and remains the caller's to close.
    ''' </summary>
    Public Shared Function Deserialize(s As Stream) As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellenAuswahl_weitereAnordnungen
        Return CType(SerializerXml.Deserialize(s), nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellenAuswahl_weitereAnordnungen)
    End Function

    ''' <summary>
    ''' Wraps the throwing SaveToFile and turns any error into False plus the exception.
    ''' </summary>
    Public Overridable Function SaveToFile(fileName As String, ByRef [exception] As Exception) As Boolean
        [exception] = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch e As Exception
            [exception] = e
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Nothing is created on disk if Serialize throws, because the file is opened only afterwards.
    ''' </summary>
    Public Overridable Sub SaveToFile(fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize()
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            streamWriter = xmlFile.CreateText()
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            If (streamWriter IsNot Nothing) Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Clears both outputs first, so a failed load never leaves a previous object in obj.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellenAuswahl_weitereAnordnungen, ByRef [exception] As Exception) As Boolean
        [exception] = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            [exception] = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellenAuswahl_weitereAnordnungen) As Boolean
        Return LoadFromFile(fileName, obj, Nothing)
    End Function

    ''' <summary>
    ''' Opens with FileMode.Open, so a missing file raises FileNotFoundException, which the
    ''' overloads with a Boolean result turn into False.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String) As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellenAuswahl_weitereAnordnungen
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
            If (file IsNot Nothing) Then
                file.Dispose()
            End If

            If (sr IsNot Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function
#End Region
End Class

''' <summary>
''' File introduced with XJustiz Version 3.5.1
''' </summary>
<System.SerializableAttribute(),
    System.ComponentModel.DesignerCategoryAttribute("code"),
    System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.xjustiz.de"),
    System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>
Public Class nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellenAuswahl_weitereAnordnungenZeitlicheBeschraenkung
    ''' <summary>
    ''' Set by the matching setters, so they record that a time was assigned, including by
    ''' deserialization.
    ''' </summary>
    Private _shouldSerializeuhrzeitbis As Boolean
    Private _shouldSerializeuhrzeitvon As Boolean

    ''' <summary>
    ''' Only the time of day is written because the element's schema type is time; the date part of
    ''' this Date does not reach the XML.
    ''' </summary>
    Private muhrzeitvon As Date

    ''' <summary>
    ''' Holds Date's default value until assigned, whose time part is midnight.
    ''' </summary>
    Private muhrzeitbis As Date

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("uhrzeit.von", DataType:="time")>
    Public Property uhrzeitvon() As Date
        Get
            Return Me.muhrzeitvon
        End Get
        Set
            Me.muhrzeitvon = value
            Me._shouldSerializeuhrzeitvon = True
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("uhrzeit.bis", DataType:="time")>
    Public Property uhrzeitbis() As Date
        Get
            Return Me.muhrzeitbis
        End Get
        Set
            Me.muhrzeitbis = value
            Me._shouldSerializeuhrzeitbis = True
        End Set
    End Property

#Region "Serialize/Deserialize"
    Private Shared _serializerXml As XmlSerializer
    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellenAuswahl_weitereAnordnungenZeitlicheBeschraenkung))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' A Date is a value type, so its boxed value never equals Nothing and this returns True for
    ''' every instance; uhrzeit.von is therefore always written, holding midnight if it was never
    ''' set.
    ''' </summary>
    Public Overridable Function ShouldSerializeuhrzeitvon() As Boolean
        Return Not Object.Equals(Me.muhrzeitvon, Nothing)
    End Function

    ''' <summary>
    ''' Same for uhrzeit.bis: always True, so a window given only a start time still writes an end
    ''' element holding midnight.
    ''' </summary>
    Public Overridable Function ShouldSerializeuhrzeitbis() As Boolean
        Return Not Object.Equals(Me.muhrzeitbis, Nothing)
    End Function

    ''' <summary>
    ''' Produces a document whose two child elements carry times only; for example, a start of 08:00
    ''' becomes uhrzeit.von with a value beginning 08:00:00.
    ''' </summary>
    Public Overridable Function Serialize() As String

        Dim stream As MemoryStream = Nothing
        Dim reader As StreamReader = Nothing
        Try
            stream = New MemoryStream()

            Dim writerSettings = New XmlWriterSettings()
            writerSettings.Indent = True
            writerSettings.IndentChars = "  "
            writerSettings.NewLineOnAttributes = True

            Dim writer As XmlWriter = XmlWriter.Create(stream, writerSettings)

            SerializerXml.Serialize(writer, Me)

            ' Without this rewind the reader would start at the end of the written data and return
            ' nothing.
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
    ''' Clears both outputs first; a failure leaves obj Nothing and puts the error in exception.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellenAuswahl_weitereAnordnungenZeitlicheBeschraenkung, ByRef [exception] As Exception) As Boolean
        [exception] = Nothing
        obj = Nothing
        Try
            obj = Deserialize(input)
            Return True
        Catch ex As Exception
            [exception] = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(input As String, ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellenAuswahl_weitereAnordnungenZeitlicheBeschraenkung) As Boolean
        Return Deserialize(input, obj, Nothing)
    End Function

    ''' <summary>
    ''' Text that the serializer cannot read as a time makes this throw, and only the overloads with
    ''' a Boolean result catch it.
    ''' </summary>
    Public Shared Function Deserialize(input As String) As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellenAuswahl_weitereAnordnungenZeitlicheBeschraenkung
        Dim stringReader As StringReader = Nothing
        Try
            stringReader = New StringReader(input)
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)), nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellenAuswahl_weitereAnordnungenZeitlicheBeschraenkung)
        Finally
            If (stringReader IsNot Nothing) Then
                stringReader.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' The caller keeps and closes the stream.
    ''' </summary>
    Public Shared Function Deserialize(s As Stream) As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellenAuswahl_weitereAnordnungenZeitlicheBeschraenkung
        Return CType(SerializerXml.Deserialize(s), nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellenAuswahl_weitereAnordnungenZeitlicheBeschraenkung)
    End Function

    Public Overridable Function SaveToFile(fileName As String, ByRef [exception] As Exception) As Boolean
        [exception] = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch e As Exception
            [exception] = e
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Overwrites any existing file of the same name, and only after Serialize has produced the
    ''' text.
    ''' </summary>
    Public Overridable Sub SaveToFile(fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize()
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            streamWriter = xmlFile.CreateText()
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            If (streamWriter IsNot Nothing) Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Any failure, from opening the file to parsing its times, ends in False with the error in
    ''' exception.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellenAuswahl_weitereAnordnungenZeitlicheBeschraenkung, ByRef [exception] As Exception) As Boolean
        [exception] = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            [exception] = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellenAuswahl_weitereAnordnungenZeitlicheBeschraenkung) As Boolean
        Return LoadFromFile(fileName, obj, Nothing)
    End Function

    ''' <summary>
    ''' The file is closed before parsing; the disposals in Finally cover the case where reading
    ''' fails.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String) As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellenAuswahl_weitereAnordnungenZeitlicheBeschraenkung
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
            If (file IsNot Nothing) Then
                file.Dispose()
            End If

            If (sr IsNot Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function
#End Region
End Class

''' <summary>
''' File introduced with XJustiz Version 3.5.1
''' </summary>
<System.SerializableAttribute(),
    System.ComponentModel.DesignerCategoryAttribute("code"),
    System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.xjustiz.de"),
    System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>
Public Class nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellenGruende
    ''' <summary>
    ''' Each of these flags turns True when its property setter runs, whether from code or from
    ''' deserialization.
    ''' </summary>
    Private _shouldSerializeverzichtanhoerungSchuldner As Boolean

    Private _shouldSerializeverweigerungDurchsuchung As Boolean

    Private _shouldSerializeschuldnerWiederholtNichtAngetroffen As Boolean

    ''' <summary>
    ''' Starts as True through the constructor, not as the Boolean default.
    ''' </summary>
    Private mschuldnerWiederholtNichtAngetroffen As Boolean

    Private mverweigerungDurchsuchung As Boolean

    Private mverzichtanhoerungSchuldner As Boolean

    ''' <summary>
    ''' All three grounds start out True, and the serializer also builds instances through this
    ''' constructor; reading XML that contains only verweigerungDurchsuchung with value false leaves
    ''' the other two grounds True.
    ''' </summary>
    Public Sub New()
        Me.mschuldnerWiederholtNichtAngetroffen = True
        Me.mverweigerungDurchsuchung = True
        Me.mverzichtanhoerungSchuldner = True
    End Sub

    '''<remarks/>
    Public Property schuldnerWiederholtNichtAngetroffen() As Boolean
        Get
            Return Me.mschuldnerWiederholtNichtAngetroffen
        End Get
        Set
            Me.mschuldnerWiederholtNichtAngetroffen = value
            Me._shouldSerializeschuldnerWiederholtNichtAngetroffen = True
        End Set
    End Property

    '''<remarks/>
    Public Property verweigerungDurchsuchung() As Boolean
        Get
            Return Me.mverweigerungDurchsuchung
        End Get
        Set
            Me.mverweigerungDurchsuchung = value
            Me._shouldSerializeverweigerungDurchsuchung = True
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("verzicht.anhoerungSchuldner")>
    Public Property verzichtanhoerungSchuldner() As Boolean
        Get
            Return Me.mverzichtanhoerungSchuldner
        End Get
        Set
            Me.mverzichtanhoerungSchuldner = value
            Me._shouldSerializeverzichtanhoerungSchuldner = True
        End Set
    End Property

#Region "Serialize/Deserialize"
    Private Shared _serializerXml As XmlSerializer
    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellenGruende))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' A Boolean never equals Nothing once boxed, so this returns True for every instance and the
    ''' element is always written, with value true unless it was set otherwise.
    ''' </summary>
    Public Overridable Function ShouldSerializeschuldnerWiederholtNichtAngetroffen() As Boolean
        Return Not Object.Equals(Me.mschuldnerWiederholtNichtAngetroffen, Nothing)
    End Function

    ''' <summary>
    ''' Also True for every instance, so verweigerungDurchsuchung is always written.
    ''' </summary>
    Public Overridable Function ShouldSerializeverweigerungDurchsuchung() As Boolean
        Return Not Object.Equals(Me.mverweigerungDurchsuchung, Nothing)
    End Function

    ''' <summary>
    ''' Also True for every instance, so verzicht.anhoerungSchuldner is always written under its
    ''' dotted element name.
    ''' </summary>
    Public Overridable Function ShouldSerializeverzichtanhoerungSchuldner() As Boolean
        Return Not Object.Equals(Me.mverzichtanhoerungSchuldner, Nothing)
    End Function

    ''' <summary>
    ''' With the defaults untouched, the resulting XML lists all three grounds with the value true.
    ''' </summary>
    Public Overridable Function Serialize() As String

        Dim stream As MemoryStream = Nothing
        Dim reader As StreamReader = Nothing
        Try
            stream = New MemoryStream()

            Dim writerSettings = New XmlWriterSettings()
            writerSettings.Indent = True
            writerSettings.IndentChars = "  "
            writerSettings.NewLineOnAttributes = True

            Dim writer As XmlWriter = XmlWriter.Create(stream, writerSettings)

            SerializerXml.Serialize(writer, Me)

            ' Rewinding is needed before reading, or the returned text would be empty.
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
    ''' Clears both outputs, then reports parsing errors through exception and a False result.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellenGruende, ByRef [exception] As Exception) As Boolean
        [exception] = Nothing
        obj = Nothing
        Try
            obj = Deserialize(input)
            Return True
        Catch ex As Exception
            [exception] = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(input As String, ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellenGruende) As Boolean
        Return Deserialize(input, obj, Nothing)
    End Function

    ''' <summary>
    ''' Grounds missing from the input keep their constructor default of True instead of becoming
    ''' False.
    ''' </summary>
    Public Shared Function Deserialize(input As String) As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellenGruende
        Dim stringReader As StringReader = Nothing
        Try
            stringReader = New StringReader(input)
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)), nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellenGruende)
        Finally
            If (stringReader IsNot Nothing) Then
                stringReader.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Reads from the stream's current position; the stream is neither closed nor disposed here.
    ''' </summary>
    Public Shared Function Deserialize(s As Stream) As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellenGruende
        Return CType(SerializerXml.Deserialize(s), nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellenGruende)
    End Function

    Public Overridable Function SaveToFile(fileName As String, ByRef [exception] As Exception) As Boolean
        [exception] = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch e As Exception
            [exception] = e
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Serializes first and creates or truncates the file only afterwards, ending the file with a
    ''' line break.
    ''' </summary>
    Public Overridable Sub SaveToFile(fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize()
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            streamWriter = xmlFile.CreateText()
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            If (streamWriter IsNot Nothing) Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Returns False on any error, with obj left Nothing and the error in exception.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellenGruende, ByRef [exception] As Exception) As Boolean
        [exception] = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            [exception] = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellenGruende) As Boolean
        Return LoadFromFile(fileName, obj, Nothing)
    End Function

    ''' <summary>
    ''' Loads the complete text, closes the file, then hands the text to Deserialize.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String) As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenVomGerichtAuszufuellenGruende
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' Throws FileNotFoundException when the file does not exist; only the overloads with a
            ' Boolean result catch it.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            file.Close()

            Return Deserialize(xmlString)
        Finally
            If (file IsNot Nothing) Then
                file.Dispose()
            End If

            If (sr IsNot Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function
#End Region
End Class
