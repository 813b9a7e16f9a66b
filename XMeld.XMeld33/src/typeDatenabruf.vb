' Defines three XML-serializable data classes that XmlSerializer maps to elements in one fixed
' namespace: the root message datenabrufpersonensuchesuchanfrage1330 holds a
' typeDatenabrufDatenAbrufendeStelle, which in turn holds a typeDatenabrufBehoerde, so serializing
' the root writes the whole tree in one pass. Each class keeps its own lazily built shared
' serializer and offers the same entry points: Serialize to an indented string, Deserialize from a
' string or stream, and SaveToFile and LoadFromFile, which are built on those two. ShouldSerialize
' methods decide which optional elements appear: object fields when non-null, strings when
' non-empty, and the Boolean sicherheitsbehoerde only after its setter has run. The ByRef
' overloads wrap the throwing ones, returning False and handing back the exception instead of
' raising it.
Option Explicit On
Option Strict On

Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO


''' <summary>
''' XmlRoot fixes the root element name and namespace, so Deserialize accepts only documents whose
''' outermost element matches both. AnonymousType means the type gets no separate schema type name
''' of its own.
''' </summary>
<System.Serializable(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),
 DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.osci.de/xmeld33"),
 System.Xml.Serialization.XmlRootAttribute("datenabruf.personensuche.suchanfrage.1330", [Namespace]:="http://www.osci.de/xmeld33", IsNullable:=False)> _
Public Class datenabrufpersonensuchesuchanfrage1330
    Inherits typeNachrichtG2G

    ''' <summary>
    ''' These backing fields stay Nothing until assigned. Each ShouldSerialize method reads its
    ''' field directly, so a part that is still Nothing produces no element in the output.
    ''' </summary>
    Private mdatenAbrufendeStelle As typeDatenabrufDatenAbrufendeStelle

    Private msuchprofil As typePersonensucheSuchprofil

    Private msteuerungsinformationen As typePersonensucheSteuerungsinformationen

    Private mlandesspezifischeErweiterungen As typeLandesspezifischeErweiterungen


    ''' <summary>
    ''' Leaves all four parts unset, so nothing beyond the root is written until the properties are
    ''' filled.
    ''' </summary>
    Public Sub New()
        MyBase.New
    End Sub


    Public Property datenAbrufendeStelle() As typeDatenabrufDatenAbrufendeStelle
        Get
            Return Me.mdatenAbrufendeStelle
        End Get
        Set(value As typeDatenabrufDatenAbrufendeStelle)
            ' Stored without any check. Assigning Nothing is allowed and simply drops the element
            ' from the next Serialize call.
            Me.mdatenAbrufendeStelle = value
        End Set
    End Property


    Public Property suchprofil() As typePersonensucheSuchprofil
        Get
            Return Me.msuchprofil
        End Get
        Set(value As typePersonensucheSuchprofil)
            Me.msuchprofil = value
        End Set
    End Property


    Public Property steuerungsinformationen() As typePersonensucheSteuerungsinformationen
        Get
            Return Me.msteuerungsinformationen
        End Get
        Set(value As typePersonensucheSteuerungsinformationen)
            Me.msteuerungsinformationen = value
        End Set
    End Property


    Public Property landesspezifischeErweiterungen() As typeLandesspezifischeErweiterungen
        Get
            Return Me.mlandesspezifischeErweiterungen
        End Get
        Set(value As typeLandesspezifischeErweiterungen)
            Me.mlandesspezifischeErweiterungen = value
        End Set
    End Property

#Region "Serialize/Deserialize"

    ''' <summary>
    ''' Shared by every instance of this class and created the first time SerializerXml is read.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            ' The initialization takes no lock, so concurrent first calls may each build a
            ' serializer. The one stored last is kept, and both handle the same type.
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(datenabrufpersonensuchesuchanfrage1330))
            End If

            Return _serializerXml
        End Get
    End Property

    'Definition der Serialisierungstechnologie fuer den Typen "datenAbrufendeStelle"
    Public Overridable Function ShouldSerializedatenAbrufendeStelle() As Boolean
        ' Object.Equals with Nothing is True only for a null reference. An assigned object is
        ' therefore written even if all of its own fields are empty.
        Return Not System.Object.Equals(Me.mdatenAbrufendeStelle, Nothing)
    End Function

    'Definition der Serialisierungstechnologie fuer den Typen "suchprofil"
    Public Overridable Function ShouldSerializesuchprofil() As Boolean
        ' Same rule as above: any non-null suchprofil is emitted, whatever it contains.
        Return Not System.Object.Equals(Me.msuchprofil, Nothing)
    End Function

    'Definition der Serialisierungstechnologie fuer den Typen "steuerungsinformationen"
    Public Overridable Function ShouldSerializesteuerungsinformationen() As Boolean
        ' steuerungsinformationen is written whenever it is assigned and omitted while it is
        ' Nothing.
        Return Not System.Object.Equals(Me.msteuerungsinformationen, Nothing)
    End Function

    'Definition der Serialisierungstechnologie fuer den Typen "landesspezifischeErweiterungen"
    Public Overridable Function ShouldSerializelandesspezifischeErweiterungen() As Boolean
        ' landesspezifischeErweiterungen follows the same null check as the other three parts.
        Return Not System.Object.Equals(Me.mlandesspezifischeErweiterungen, Nothing)
    End Function

    ''' <summary>
    ''' Serializes current datenabrufpersonensuchesuchanfrage1330 object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Shadows Function Serialize() As String
        ' Declared Shadows, so a call through a typeNachrichtG2G variable reaches the base class's
        ' Serialize and not this one; only calls typed as this class arrive here.
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ms = New MemoryStream
            Dim settings As XmlWriterSettings = New XmlWriterSettings
            ' Two-space indentation and one attribute per line make the output multi-line. The
            ' writer also emits an XML declaration, because OmitXmlDeclaration keeps its default.
            settings.Indent = True
            settings.IndentChars = ("  ")
            settings.NewLineOnAttributes = True

            Dim writer As XmlWriter = XmlWriter.Create(ms, settings)

            ' The serializer consults the ShouldSerialize methods here and descends into each
            ' nested object that is written.
            SerializerXml.Serialize(writer, Me)

            ' Writing left the position at the end of the buffer; without this rewind, ReadToEnd
            ' would return an empty string.
            ms.Seek(0, SeekOrigin.Begin)
            sr = New StreamReader(ms)

            Return sr.ReadToEnd()
        Finally
            ' Runs whether or not serialization threw. Disposing the reader also closes ms, so the
            ' second Dispose has no further effect.
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If

            If (Not (ms) Is Nothing) Then
                ms.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Deserializes workflow markup into an datenabrufpersonensuchesuchanfrage1330 object
    ''' </summary>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output datenabrufpersonensuchesuchanfrage1330</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As datenabrufpersonensuchesuchanfrage1330, ByRef exception As Exception) As Boolean
        ' Both outputs are cleared first, so after a failure obj is Nothing and exception holds
        ' the cause, and after a success exception stays Nothing.
        exception = Nothing
        obj = Nothing
        Try
            obj = datenabrufpersonensuchesuchanfrage1330.Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As datenabrufpersonensuchesuchanfrage1330) As Boolean
        ' Convenience form that discards the exception and keeps only the success flag.
        Dim exception As System.Exception = Nothing
        Return datenabrufpersonensuchesuchanfrage1330.Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(ByVal input As String) As datenabrufpersonensuchesuchanfrage1330
        Dim sr As StringReader = Nothing
        Try
            ' A Nothing input makes the StringReader constructor throw ArgumentNullException,
            ' which the ByRef overloads turn into a False result.
            sr = New StringReader(input)

            Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)), datenabrufpersonensuchesuchanfrage1330)

        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If

        End Try
    End Function

    Public Shared Function Deserialize(ByVal s As Stream) As datenabrufpersonensuchesuchanfrage1330
        ' Reads from the stream's current position and neither closes nor rewinds it; the caller
        ' keeps ownership of s.
        Return CType(SerializerXml.Deserialize(s), datenabrufpersonensuchesuchanfrage1330)
    End Function

    ''' <summary>
    ''' Serializes current datenabrufpersonensuchesuchanfrage1330 object into file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Shadows Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        ' Cleared first so that a successful save leaves exception as Nothing.
        exception = Nothing
        Try
            ' Calls the one-argument overload. Because it is Overridable, an override in a derived
            ' class runs here instead.
            SaveToFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function

    Public Overridable Shadows Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            ' Serialization happens before the file is created, so if it fails, an existing file
            ' at fileName stays untouched.
            Dim output As String = Serialize()
            Dim info As FileInfo = New FileInfo(fileName)
            ' CreateText creates the file or truncates an existing one, and writes UTF-8 text.
            sw = info.CreateText()
            ' WriteLine appends a line terminator after the XML, so the file ends with one more
            ' line break than the string Serialize returned.
            sw.WriteLine(output)
            sw.Close()
        Finally
            ' Covers exceptions thrown by CreateText or WriteLine. After a normal Close, this
            ' Dispose has nothing left to release.
            If sw IsNot Nothing Then
                sw.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Deserializes xml markup from file into an datenabrufpersonensuchesuchanfrage1330 object
    ''' </summary>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="obj">Output datenabrufpersonensuchesuchanfrage1330</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As datenabrufpersonensuchesuchanfrage1330, ByRef exception As Exception) As Boolean
        ' Same output contract as the ByRef Deserialize: obj is Nothing and exception is set
        ' whenever loading fails.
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

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As datenabrufpersonensuchesuchanfrage1330) As Boolean
        Dim exception As System.Exception = Nothing
        Return datenabrufpersonensuchesuchanfrage1330.LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As datenabrufpersonensuchesuchanfrage1330
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' FileMode.Open requires the file to exist, otherwise FileNotFoundException is thrown.
            ' The file is opened for reading only.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            ' The whole file is read into memory as text. StreamReader detects the encoding from a
            ' byte order mark and otherwise assumes UTF-8.
            Dim output As String = sr.ReadToEnd()

            ' Both are closed before parsing, so the file handle is released before Deserialize
            ' runs. The Finally block then only repeats Dispose on closed objects.
            sr.Close()
            file.Close()
            ' Routes file input through Deserialize(String), so files and strings are parsed by
            ' the same XmlReader path and root check.
            Return datenabrufpersonensuchesuchanfrage1330.Deserialize(output)
        Finally
            If file IsNot Nothing Then
                file.Dispose()
            End If
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function
#End Region

End Class


''' <summary>
''' No XmlRoot is given. Inside the request class, this type appears as the datenAbrufendeStelle
''' element, and XmlType names its schema type in the shared namespace.
''' </summary>
<System.Serializable(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),
 DesignerCategory("code"),
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.Datenabruf.DatenAbrufendeStelle", [Namespace]:="http://www.osci.de/xmeld33")> _
Public Class typeDatenabrufDatenAbrufendeStelle

    ''' <summary>
    ''' A Boolean can never be Nothing, so this flag separates "explicitly set to False" from "never
    ''' set". It starts False and only the setter changes it.
    ''' </summary>
    Private _shouldSerializesicherheitsbehoerde As Boolean

    Private msicherheitsbehoerde As Boolean

    ''' <summary>
    ''' Nested object that carries its own name, address and contact entries; it is written only
    ''' when non-null.
    ''' </summary>
    Private mabrufberechtigteStelle As typeDatenabrufBehoerde

    Private maktenzeichen As String

    Private manlassDesAbrufs As String

    Private mkennung As String


    ''' <summary>
    ''' Leaves _shouldSerializesicherheitsbehoerde False, so a new instance writes no
    ''' sicherheitsbehoerde element.
    ''' </summary>
    Public Sub New()
        MyBase.New
    End Sub


    Public Property sicherheitsbehoerde() As Boolean
        Get
            Return Me.msicherheitsbehoerde
        End Get
        Set(value As Boolean)
            Me.msicherheitsbehoerde = value
            ' Set on every assignment, including False, and never reset. XmlSerializer also uses
            ' this setter when reading, so a loaded element is written again on re-save.
            _shouldSerializesicherheitsbehoerde = True
        End Set
    End Property


    Public Property abrufberechtigteStelle() As typeDatenabrufBehoerde
        Get
            Return Me.mabrufberechtigteStelle
        End Get
        Set(value As typeDatenabrufBehoerde)
            Me.mabrufberechtigteStelle = value
        End Set
    End Property


    Public Property aktenzeichen() As String
        Get
            Return Me.maktenzeichen
        End Get
        Set(value As String)
            Me.maktenzeichen = value
        End Set
    End Property


    Public Property anlassDesAbrufs() As String
        Get
            Return Me.manlassDesAbrufs
        End Get
        Set(value As String)
            Me.manlassDesAbrufs = value
        End Set
    End Property


    Public Property kennung() As String
        Get
            Return Me.mkennung
        End Get
        Set(value As String)
            Me.mkennung = value
        End Set
    End Property

#Region "Serialize/Deserialize"

    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                ' Built for this type alone; it is separate from the serializer held by the
                ' request class.
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(typeDatenabrufDatenAbrufendeStelle))
            End If

            Return _serializerXml
        End Get
    End Property

    'Definition der Serialisierungstechnologie fuer den Typen "sicherheitsbehoerde"
    Public Overridable Function ShouldSerializesicherheitsbehoerde() As Boolean
        ' Example: sicherheitsbehoerde = False yields a sicherheitsbehoerde element with content
        ' false, while an object where it was never assigned yields no element at all.
        Return _shouldSerializesicherheitsbehoerde
    End Function

    'Definition der Serialisierungstechnologie fuer den Typen "abrufberechtigteStelle"
    Public Overridable Function ShouldSerializeabrufberechtigteStelle() As Boolean
        ' Any assigned typeDatenabrufBehoerde is written, even one whose own fields are all unset.
        Return Not System.Object.Equals(Me.mabrufberechtigteStelle, Nothing)
    End Function

    'Definition der Serialisierungstechnologie fuer den Typen "aktenzeichen"
    Public Overridable Function ShouldSerializeaktenzeichen() As Boolean
        ' IsNullOrEmpty treats "" like Nothing, so aktenzeichen = "" produces no element, while "
        ' " is non-empty and is written.
        Return Not String.IsNullOrEmpty(Me.aktenzeichen)
    End Function

    'Definition der Serialisierungstechnologie fuer den Typen "anlassDesAbrufs"
    Public Overridable Function ShouldSerializeanlassDesAbrufs() As Boolean
        ' Same string rule as for aktenzeichen: an empty or unset value is dropped.
        Return Not String.IsNullOrEmpty(Me.anlassDesAbrufs)
    End Function

    'Definition der Serialisierungstechnologie fuer den Typen "kennung"
    Public Overridable Function ShouldSerializekennung() As Boolean
        ' kennung follows the same empty-or-Nothing rule.
        Return Not String.IsNullOrEmpty(Me.kennung)
    End Function

    ''' <summary>
    ''' Serializes current typeDatenabrufDatenAbrufendeStelle object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        ' Not Shadows here: this class has no declared base, so Overridable lets derived classes
        ' replace it.
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ms = New MemoryStream
            Dim settings As XmlWriterSettings = New XmlWriterSettings
            settings.Indent = True
            settings.IndentChars = ("  ")
            settings.NewLineOnAttributes = True

            Dim writer As XmlWriter = XmlWriter.Create(ms, settings)

            ' Writes this object with its own shared serializer; each ShouldSerialize method above
            ' filters the optional elements.
            SerializerXml.Serialize(writer, Me)

            ' Rewinds the buffer so that the reader starts at the first written byte.
            ms.Seek(0, SeekOrigin.Begin)
            sr = New StreamReader(ms)

            Return sr.ReadToEnd()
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
    ''' Deserializes workflow markup into an typeDatenabrufDatenAbrufendeStelle object
    ''' </summary>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output typeDatenabrufDatenAbrufendeStelle</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeDatenabrufDatenAbrufendeStelle, ByRef exception As Exception) As Boolean
        ' Resets both outputs so that a caller never sees a stale object after a failed parse.
        exception = Nothing
        obj = Nothing
        Try
            obj = typeDatenabrufDatenAbrufendeStelle.Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeDatenabrufDatenAbrufendeStelle) As Boolean
        Dim exception As System.Exception = Nothing
        Return typeDatenabrufDatenAbrufendeStelle.Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(ByVal input As String) As typeDatenabrufDatenAbrufendeStelle
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)

            ' The input must be a complete XML document whose root matches this type's mapping; a
            ' fragment taken from inside the request message is rejected.
            Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)), typeDatenabrufDatenAbrufendeStelle)

        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If

        End Try
    End Function

    Public Shared Function Deserialize(ByVal s As Stream) As typeDatenabrufDatenAbrufendeStelle
        ' The caller keeps the stream open and positioned after the document.
        Return CType(SerializerXml.Deserialize(s), typeDatenabrufDatenAbrufendeStelle)
    End Function

    ''' <summary>
    ''' Serializes current typeDatenabrufDatenAbrufendeStelle object into file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function

    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            ' An exception from Serialize escapes before any file is touched.
            Dim output As String = Serialize()
            Dim info As FileInfo = New FileInfo(fileName)
            sw = info.CreateText()
            sw.WriteLine(output)
            sw.Close()
        Finally
            If sw IsNot Nothing Then
                sw.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Deserializes xml markup from file into an typeDatenabrufDatenAbrufendeStelle object
    ''' </summary>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="obj">Output typeDatenabrufDatenAbrufendeStelle</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeDatenabrufDatenAbrufendeStelle, ByRef exception As Exception) As Boolean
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

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeDatenabrufDatenAbrufendeStelle) As Boolean
        Dim exception As System.Exception = Nothing
        Return typeDatenabrufDatenAbrufendeStelle.LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As typeDatenabrufDatenAbrufendeStelle
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' Missing files throw here; the ByRef LoadFromFile overloads turn that into a False
            ' result.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim output As String = sr.ReadToEnd()

            sr.Close()
            file.Close()
            ' Parsing happens after the file is closed, so the file is not held open during
            ' deserialization.
            Return typeDatenabrufDatenAbrufendeStelle.Deserialize(output)
        Finally
            If file IsNot Nothing Then
                file.Dispose()
            End If
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function
#End Region

End Class


''' <summary>
''' Nested inside typeDatenabrufDatenAbrufendeStelle as abrufberechtigteStelle. It has only three
''' parts, and one of them is a repeating list.
''' </summary>
<System.Serializable(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),
 DesignerCategory("code"),
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.Datenabruf.Behoerde", [Namespace]:="http://www.osci.de/xmeld33")> _
Public Class typeDatenabrufBehoerde

    Private merreichbarkeit() As Kommunikation

    Private manschrift As PostalischeInlandsanschrift

    Private mbehoerdenname As String


    Public Sub New()
        MyBase.New
    End Sub


    ''' <summary>
    ''' XmlElement on an array writes each entry as its own erreichbarkeit element, with no wrapper.
    ''' A Nothing or empty array writes none, and there is no ShouldSerialize method for this
    ''' property.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("erreichbarkeit")> _
    Public Property erreichbarkeit() As Kommunikation()
        Get
            Return Me.merreichbarkeit
        End Get
        Set(value As Kommunikation())
            Me.merreichbarkeit = value
        End Set
    End Property


    ''' <summary>
    ''' PostalischeInlandsanschrift is written only while non-null, as checked by
    ''' ShouldSerializeanschrift.
    ''' </summary>
    Public Property anschrift() As PostalischeInlandsanschrift
        Get
            Return Me.manschrift
        End Get
        Set(value As PostalischeInlandsanschrift)
            Me.manschrift = value
        End Set
    End Property


    Public Property behoerdenname() As String
        Get
            Return Me.mbehoerdenname
        End Get
        Set(value As String)
            Me.mbehoerdenname = value
        End Set
    End Property

#Region "Serialize/Deserialize"

    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                ' Separate serializer for this type, cached in the shared field on first use.
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(typeDatenabrufBehoerde))
            End If

            Return _serializerXml
        End Get
    End Property

    'Definition der Serialisierungstechnologie fuer den Typen "anschrift"
    Public Overridable Function ShouldSerializeanschrift() As Boolean
        ' Any non-null anschrift is emitted, regardless of its contents.
        Return Not System.Object.Equals(Me.manschrift, Nothing)
    End Function

    'Definition der Serialisierungstechnologie fuer den Typen "behoerdenname"
    Public Overridable Function ShouldSerializebehoerdenname() As Boolean
        ' behoerdenname = "" is dropped just like Nothing.
        Return Not String.IsNullOrEmpty(Me.behoerdenname)
    End Function

    ''' <summary>
    ''' Serializes current typeDatenabrufBehoerde object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ms = New MemoryStream
            Dim settings As XmlWriterSettings = New XmlWriterSettings
            settings.Indent = True
            settings.IndentChars = ("  ")
            settings.NewLineOnAttributes = True

            Dim writer As XmlWriter = XmlWriter.Create(ms, settings)

            ' The erreichbarkeit entries are written in array order.
            SerializerXml.Serialize(writer, Me)

            ms.Seek(0, SeekOrigin.Begin)
            sr = New StreamReader(ms)

            Return sr.ReadToEnd()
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
    ''' Deserializes workflow markup into an typeDatenabrufBehoerde object
    ''' </summary>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output typeDatenabrufBehoerde</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeDatenabrufBehoerde, ByRef exception As Exception) As Boolean
        ' Same pattern as in the other classes: outputs reset, exception captured, no throw.
        exception = Nothing
        obj = Nothing
        Try
            obj = typeDatenabrufBehoerde.Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeDatenabrufBehoerde) As Boolean
        Dim exception As System.Exception = Nothing
        Return typeDatenabrufBehoerde.Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(ByVal input As String) As typeDatenabrufBehoerde
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)

            ' Reading collects the repeated erreichbarkeit elements into the array in document
            ' order.
            Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)), typeDatenabrufBehoerde)

        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If

        End Try
    End Function

    Public Shared Function Deserialize(ByVal s As Stream) As typeDatenabrufBehoerde
        ' Caller owns and closes s.
        Return CType(SerializerXml.Deserialize(s), typeDatenabrufBehoerde)
    End Function

    ''' <summary>
    ''' Serializes current typeDatenabrufBehoerde object into file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function

    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            ' Produces the full string before the target file is opened.
            Dim output As String = Serialize()
            Dim info As FileInfo = New FileInfo(fileName)
            sw = info.CreateText()
            sw.WriteLine(output)
            sw.Close()
        Finally
            If sw IsNot Nothing Then
                sw.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Deserializes xml markup from file into an typeDatenabrufBehoerde object
    ''' </summary>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="obj">Output typeDatenabrufBehoerde</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeDatenabrufBehoerde, ByRef exception As Exception) As Boolean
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

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeDatenabrufBehoerde) As Boolean
        Dim exception As System.Exception = Nothing
        Return typeDatenabrufBehoerde.LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As typeDatenabrufBehoerde
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' Read-only open that requires an existing file.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim output As String = sr.ReadToEnd()

            sr.Close()
            file.Close()
            ' Delegates to the string parser after both the reader and the file are closed.
            Return typeDatenabrufBehoerde.Deserialize(output)
        Finally
            If file IsNot Nothing Then
                file.Dispose()
            End If
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function
#End Region

End Class
