' Four XML-bound data classes in the XJustiz namespace describe parts of a garnishment order
' message. The first is a choice between a family-status code and a Boolean, and the second holds
' a single Boolean flag. The third groups a debtor reference, free text and a persons object, and
' that persons object holds one spouse-or-partner entry and a list of children. Because the group
' class holds the persons class through its unterhaltsberechtigePersonen property, serializing the
' outer object writes the inner one as a nested element. Each class carries the same helper set: a
' lazily built XmlSerializer kept per class, Serialize and SaveToFile for output, and Deserialize
' and LoadFromFile for input, where the file methods route through the string methods.
' ShouldSerialize methods let XmlSerializer skip optional elements, and the overloads with a ByRef
' exception turn failures into a False result instead of a throw.
Option Explicit On
Option Infer Off

Imports System
Imports System.IO
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Runtime.CompilerServices
Imports System.Xml
Imports System.Xml.Serialization

''' <summary>
''' Neue Daten aus der bisherigen Auswahl.
'''   Bei "verheiratetOderLebenspartnerschaft" kann es sich um folgende familienrechtliche Beziehungen handeln:
'''   
'''   - Ehe (verheiratet)
'''   - Eingetragene Lebenspartnerschaft (Einlebensp.)
'''   - Eingetragene Lebenspartnerschaft "kidnergeeignet" (Einlebenspk)
'''   - Faktische Lebensgemeinschaft (Lebensgem)
'''   - Faktische Lebensgemeinschaft "kindergeeignet"  (Lebensgemk)
'''
'''    Vorgesehen ist, "haushalt" bei den o.a. Attributen/Einträge auf "true" zu setzen, wenn ein gemeinsamer Hausstand vorliegt, sonst "false". Alternative wäre, die möglichen fünf Werte abzubilden - zu viele?, egal wäre, ob das Tool dann noch nachbessert.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),
 System.SerializableAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")> _
Public Class nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseAuswahl_familienstand

    ''' <summary>
    ''' Becomes True on every assignment to Item, an assignment of Nothing included;
    ''' ShouldSerializeItem decides from the stored value instead.
    ''' </summary>
    Private _shouldSerializeItem As Boolean
    ''' <summary>
    ''' Holds either a CodeGDSFamilienstand or a boxed Boolean, because the runtime type of this
    ''' value is what picks the XML element that gets written.
    ''' </summary>
    Private mitem As Object
    ''' <summary>
    ''' The two XmlElement attributes make Item an XML choice. On writing, XmlSerializer takes the
    ''' element name from the runtime type: a CodeGDSFamilienstand gives familienstand, and True or
    ''' False gives verheiratetOderLebenspartnerschaftMitGlaeubiger. On reading, whichever of the
    ''' two elements is present decides the type that is assigned. Storing a value of any other type
    ''' makes serialization fail with an InvalidOperationException.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("familienstand", GetType(CodeGDSFamilienstand)), _
     System.Xml.Serialization.XmlElementAttribute("verheiratetOderLebenspartnerschaftMitGlaeubiger", GetType(Boolean))> _
    Public Property Item() As Object
        Get
            Return Me.mitem
        End Get
        Set(ByVal value As Object)
            Me.mitem = value
            ' Records only that the setter ran; the value itself may still be Nothing.
            _shouldSerializeItem = true
        End Set
    End Property

    '--------------------------------------------------------------------------------
    ' Methoden und Eigenschaften zur Serialisierung: BEGIN
    '--------------------------------------------------------------------------------

    Private Shared _serializerXml As XmlSerializer

    ''' <summary>
    ''' Builds the serializer on first access and keeps it in the Shared field, so all instances and
    ''' all static Deserialize calls of this class reuse one XmlSerializer instead of generating its
    ''' mapping again. Shared fields belong to their declaring class, so each class in this file
    ''' keeps its own serializer.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            ' The check and the assignment are not locked, so two threads arriving together may
            ' each build a serializer, and the later assignment is the one kept.
            If _serializerXml Is Nothing Then
                _serializerXml = New System.Xml.Serialization. _
                    XmlSerializerFactory().CreateSerializer( _
                    GetType(nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseAuswahl_familienstand))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' XmlSerializer finds this method by its ShouldSerialize-plus-property-name pattern and omits
    ''' the element when it returns False. That happens only while Item is Nothing, so an unset
    ''' choice writes neither of the two elements.
    ''' </summary>
    Public Overridable Function ShouldSerializeItem() As Boolean
        Return Not Object.Equals(Me.mitem, Nothing)
    End Function

    ''' <summary>
    ''' Produces the object as indented XML text. It writes through an XmlWriter into a MemoryStream
    ''' and then reads the bytes back as a String, using two-space indentation with each attribute
    ''' on its own line.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim returnValue As String
        Dim stringReader As StreamReader = Nothing
        Dim memoryStream As MemoryStream = Nothing
        Try
            memoryStream = New MemoryStream
            Dim xmlSettings As New XmlWriterSettings
            xmlSettings.Indent = True
            xmlSettings.IndentChars = "  "
            xmlSettings.NewLineOnAttributes = True
            Dim xmlWriter As XmlWriter = System.Xml.XmlWriter.Create(memoryStream, xmlSettings)
            ' Me.SerializerXml reaches the Shared property through the instance, so the class-wide
            ' serializer is used here too.
            Me.SerializerXml.[Serialize](xmlWriter, Me)
            ' Writing leaves the stream position at the end of the data, so the stream must be
            ' rewound to 0 first; otherwise ReadToEnd would return an empty string.
            memoryStream.Seek(0, SeekOrigin.Begin)
            ' StreamReader detects the byte-order mark that the default UTF-8 writer settings put
            ' at the start, so the returned String begins with the XML declaration and not with
            ' the mark.
            stringReader = New StreamReader(memoryStream)
            returnValue = stringReader.ReadToEnd()
        Finally
            ' Disposing the reader also closes the MemoryStream it wraps. The separate
            ' memoryStream Dispose still matters when the failure happened before the reader was
            ' created.
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose()
            End If
            If (Not (memoryStream) Is Nothing) Then
                memoryStream.Dispose()
            End If
        End Try
        Return returnValue
    End Function

    ''' <summary>
    ''' Non-throwing form of Deserialize(String). Both ByRef arguments are cleared first, so a
    ''' failure leaves obj = Nothing, returns False and hands back the caught exception, while a
    ''' success leaves exception = Nothing.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseAuswahl_familienstand, ByRef exception As Exception) As Boolean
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

    ''' <summary>
    ''' Delegates to the three-argument overload and drops the exception, so the caller learns only
    ''' True or False.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseAuswahl_familienstand) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Parses one complete XML document whose root must match what this class's serializer expects.
    ''' Malformed text or a wrong root surfaces as an InvalidOperationException from XmlSerializer,
    ''' and Nothing as input already fails in the StringReader constructor.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseAuswahl_familienstand
        Dim stringReader As StringReader = Nothing
        Try
            stringReader = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)), nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseAuswahl_familienstand)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Reads from the caller's stream at its current position and neither rewinds nor closes it, so
    ''' the caller keeps ownership of the stream.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseAuswahl_familienstand
        Return CType(SerializerXml.Deserialize(s), nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseAuswahl_familienstand)
    End Function

    ''' <summary>
    ''' Wraps SaveToFile(String): any exception from serializing or from file access is caught and
    ''' returned through exception together with False.
    ''' </summary>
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

    ''' <summary>
    ''' Serialize runs before the file is touched, so an object that cannot be serialized leaves an
    ''' existing file unchanged. FileInfo.CreateText then creates the file or truncates an existing
    ''' one and writes UTF-8 text, followed by a line break from WriteLine.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize()
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            streamWriter = xmlFile.CreateText()
            streamWriter.WriteLine(xmlString)
            ' Close flushes the text to disk. The Dispose in Finally repeats it without effect on
            ' the normal path and releases the file when WriteLine throws.
            streamWriter.Close()
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Non-throwing file load: obj starts as Nothing and is set only after a successful read and
    ''' parse, with any exception passed back through exception.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseAuswahl_familienstand, ByRef exception As Exception) As Boolean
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

    ''' <summary>
    ''' Same as the overload above but discards the exception.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseAuswahl_familienstand) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' FileMode.Open needs an existing file and throws FileNotFoundException otherwise. The whole
    ''' file is read into memory and both readers are closed before parsing, so the file handle is
    ''' already released while Deserialize(String) runs or throws.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseAuswahl_familienstand
        Dim file As FileStream = Nothing
        Dim streamReader As StreamReader = Nothing
        Try
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            streamReader = New StreamReader(file)
            Dim xmlString As String = streamReader.ReadToEnd()
            streamReader.Close()
            file.Close()
            Return nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAngabenSchuldnerpersoenlicheWirtschaftlicheVerhaeltnisseAuswahl_familienstand.Deserialize(xmlString)
        Finally
            ' These Dispose calls cover the path where opening or reading throws; calling Dispose
            ' after Close is allowed.
            If (Not (file) Is Nothing) Then
                file.Dispose()
            End If
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose()
            End If
        End Try
    End Function

    '-------------------------------------------------------------------------------
    ' Methoden und Eigenschaften zur Serialisierung: ENDE
    '-------------------------------------------------------------------------------

End Class

''' <summary>
''' Nur am Rande: Die Klasse evtl. um das folgende Attribute/folgenden Eintrag eintragen:
'''  "zahlungspflichtNichtAbsichtlichEntzogen" - in der Regel "true" vorausgesetzt.
''' Die zusätzliche Feststellung "zahlungspflichtNichtAbsichtlichEntzogen" wird notwendig, wenn eine 
''' weiterer Pfändung an die nachrangigen Berechtigten erfolgen muss, weil die vorrangig 
''' Berechtigten ihren Forderungsanteil aufgrund eigener Verschuldung nicht vollständig vollstrecken können, vgl. § 850b Absatz 2 ZPO.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),
 System.SerializableAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")> _
Public Class nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenZusaetzlicheAngabenFuerPfaendung850dZPO

    ''' <summary>
    ''' Turns True whenever the property setter runs.
    ''' </summary>
    Private _shouldSerializezahlungspflichtNichtAbsichtlichEntzogen As Boolean
    ''' <summary>
    ''' A Boolean field starts as False, so an object whose property was never set looks the same as
    ''' one explicitly set to False.
    ''' </summary>
    Private mzahlungspflichtNichtAbsichtlichEntzogen As Boolean
    ''' <summary>
    ''' Written as a child element whose text is true or false, the forms XmlSerializer uses for
    ''' Boolean.
    ''' </summary>
    Public Property zahlungspflichtNichtAbsichtlichEntzogen() As Boolean
        Get
            Return Me.mzahlungspflichtNichtAbsichtlichEntzogen
        End Get
        Set(ByVal value As Boolean)
            Me.mzahlungspflichtNichtAbsichtlichEntzogen = value
            _shouldSerializezahlungspflichtNichtAbsichtlichEntzogen = true
        End Set
    End Property

    '--------------------------------------------------------------------------------
    ' Methoden und Eigenschaften zur Serialisierung: BEGIN
    '--------------------------------------------------------------------------------

    Private Shared _serializerXml As XmlSerializer

    ''' <summary>
    ''' Lazily built serializer for this class only, cached in its own Shared field and reused by
    ''' every instance and every static call.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = New System.Xml.Serialization. _
                    XmlSerializerFactory().CreateSerializer( _
                    GetType(nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenZusaetzlicheAngabenFuerPfaendung850dZPO))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' The Boolean is boxed for Object.Equals, and a boxed value is never Nothing. The result is
    ''' therefore True in every case, and the element is written for False, including the default,
    ''' as well as for True.
    ''' </summary>
    Public Overridable Function ShouldSerializezahlungspflichtNichtAbsichtlichEntzogen() As Boolean
        Return Not Object.Equals(Me.mzahlungspflichtNichtAbsichtlichEntzogen, Nothing)
    End Function

    ''' <summary>
    ''' Example: with the property set to True, the result holds an XML declaration and then the
    ''' root element with one indented zahlungspflichtNichtAbsichtlichEntzogen child containing
    ''' true.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim returnValue As String
        Dim stringReader As StreamReader = Nothing
        Dim memoryStream As MemoryStream = Nothing
        Try
            memoryStream = New MemoryStream
            Dim xmlSettings As New XmlWriterSettings
            xmlSettings.Indent = True
            xmlSettings.IndentChars = "  "
            xmlSettings.NewLineOnAttributes = True
            Dim xmlWriter As XmlWriter = System.Xml.XmlWriter.Create(memoryStream, xmlSettings)
            Me.SerializerXml.[Serialize](xmlWriter, Me)
            ' Rewinds past the bytes just written so that the reader starts at the first byte
            ' rather than at the end.
            memoryStream.Seek(0, SeekOrigin.Begin)
            stringReader = New StreamReader(memoryStream)
            returnValue = stringReader.ReadToEnd()
        Finally
            ' The reader owns the MemoryStream once it is created. The second Dispose covers a
            ' failure before the reader existed.
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose()
            End If
            If (Not (memoryStream) Is Nothing) Then
                memoryStream.Dispose()
            End If
        End Try
        Return returnValue
    End Function

    ''' <summary>
    ''' Catches every exception from parsing. False plus the exception replaces a throw, and obj is
    ''' reset to Nothing before the attempt.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenZusaetzlicheAngabenFuerPfaendung850dZPO, ByRef exception As Exception) As Boolean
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

    ''' <summary>
    ''' Result-only overload; the exception is swallowed.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenZusaetzlicheAngabenFuerPfaendung850dZPO) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Input must be a full XML document for this type. Errors surface as exceptions from
    ''' XmlSerializer or from the StringReader constructor.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenZusaetzlicheAngabenFuerPfaendung850dZPO
        Dim stringReader As StringReader = Nothing
        Try
            stringReader = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)), nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenZusaetzlicheAngabenFuerPfaendung850dZPO)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' The stream is read from its current position and left open for the caller.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenZusaetzlicheAngabenFuerPfaendung850dZPO
        Return CType(SerializerXml.Deserialize(s), nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenZusaetzlicheAngabenFuerPfaendung850dZPO)
    End Function

    ''' <summary>
    ''' Returns False with the exception instead of letting a serialization or I/O error escape.
    ''' </summary>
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

    ''' <summary>
    ''' Builds the XML string first and only then creates or truncates the file, so a serialization
    ''' error does not damage an existing file.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize()
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            streamWriter = xmlFile.CreateText()
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' On failure obj stays Nothing and exception carries the cause.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenZusaetzlicheAngabenFuerPfaendung850dZPO, ByRef exception As Exception) As Boolean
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

    ''' <summary>
    ''' Boolean-only variant of the file load.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenZusaetzlicheAngabenFuerPfaendung850dZPO) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Opens read-only and requires the file to exist. The text is fully read and the handles are
    ''' closed before Deserialize(String) parses it.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenZusaetzlicheAngabenFuerPfaendung850dZPO
        Dim file As FileStream = Nothing
        Dim streamReader As StreamReader = Nothing
        Try
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            streamReader = New StreamReader(file)
            Dim xmlString As String = streamReader.ReadToEnd()
            streamReader.Close()
            file.Close()
            Return nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenZusaetzlicheAngabenFuerPfaendung850dZPO.Deserialize(xmlString)
        Finally
            ' Releases the file and the reader when reading throws before the explicit Close calls
            ' are reached.
            If (Not (file) Is Nothing) Then
                file.Dispose()
            End If
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose()
            End If
        End Try
    End Function

    '-------------------------------------------------------------------------------
    ' Methoden und Eigenschaften zur Serialisierung: ENDE
    '-------------------------------------------------------------------------------

End Class

''' <summary>
''' Es treffen nur zwei Kategorien zu:
''' - Unterhaltsberechtigte Personen - neue Kategorie
''' 
''' In der Kategorie "Unterhaltsberechtigte Personen" soll die Trennung nach unterhaltsberechtigten Ehegatten oder eingetragsenen Lebenspartnern auf der einen Seite, und Kindern auf der anderen bleiben. Es können für die Kategorie "Unterhaltsberechtigte Personen" einzelne der Sachverhalte 
''' - eigene Einkünfte vom Schuldner zu unterhaltsberechtigten Personen freigegeben bei unterhaltsberechtigten Personen
''' - andere eigene Einkünfte des Schuldners
''' 
''' oder beide von oben gelten (entscheiden ist Informatikersache!)
'''
''' Es besteht in der Kategorie "Unterhaltsberechtigte Personen" die Möglichkeit eines Allgemeintextes (weitereAngaben). 
'''
''' Als einzelne Kategorien in der Kategorie "unterhaltsberechtigte Personen" kann es um familienrechtliche Beziehungen gehen bzw. um Kinder bzw. es kann hier 
''' von Interesse sein, um die im Abschnitt III - angesprochenen konkreten Unterhaltspflichten (Informatikersache!)
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),
 System.SerializableAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")> _
Public Class nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenUnterhaltsberechtigePersoneneigenesEinkommen

    ''' <summary>
    ''' Reference to the debtor's role number. It is serialized under the element name
    ''' ref.schuldner, which the attribute supplies because the dot cannot appear in a VB
    ''' identifier.
    ''' </summary>
    Private mrefschuldner As TypeGDSRefRollennummer
    ''' <summary>
    ''' The nested persons object, written as its own child element with all of its content when the
    ''' enclosing object is serialized.
    ''' </summary>
    Private munterhaltsberechtigePersonen As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenUnterhaltsberechtigePersoneneigenesEinkommenUnterhaltsberechtigePersonen
    ''' <summary>
    ''' Free text; ShouldSerializeweitereAngaben decides whether it appears in the XML.
    ''' </summary>
    Private mweitereAngaben As String
    <System.Xml.Serialization.XmlElementAttribute("ref.schuldner")> _
    Public Property refschuldner() As TypeGDSRefRollennummer
        Get
            Return Me.mrefschuldner
        End Get
        Set(ByVal value As TypeGDSRefRollennummer)
            Me.mrefschuldner = value
        End Set
    End Property
    Public Property unterhaltsberechtigePersonen() As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenUnterhaltsberechtigePersoneneigenesEinkommenUnterhaltsberechtigePersonen
        Get
            Return Me.munterhaltsberechtigePersonen
        End Get
        Set(ByVal value As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenUnterhaltsberechtigePersoneneigenesEinkommenUnterhaltsberechtigePersonen)
            Me.munterhaltsberechtigePersonen = value
        End Set
    End Property
    Public Property weitereAngaben() As String
        Get
            Return Me.mweitereAngaben
        End Get
        Set(ByVal value As String)
            Me.mweitereAngaben = value
        End Set
    End Property

    '--------------------------------------------------------------------------------
    ' Methoden und Eigenschaften zur Serialisierung: BEGIN
    '--------------------------------------------------------------------------------

    Private Shared _serializerXml As XmlSerializer

    ''' <summary>
    ''' Serializer built once per class on first use and shared by all instances and static calls.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = New System.Xml.Serialization. _
                    XmlSerializerFactory().CreateSerializer( _
                    GetType(nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenUnterhaltsberechtigePersoneneigenesEinkommen))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Leaves out ref.schuldner while no reference object is assigned.
    ''' </summary>
    Public Overridable Function ShouldSerializerefschuldner() As Boolean
        Return Not Object.Equals(Me.mrefschuldner, Nothing)
    End Function

    ''' <summary>
    ''' Leaves out the whole nested persons element while the property is Nothing.
    ''' </summary>
    Public Overridable Function ShouldSerializeunterhaltsberechtigePersonen() As Boolean
        Return Not Object.Equals(Me.munterhaltsberechtigePersonen, Nothing)
    End Function

    ''' <summary>
    ''' Tests with IsNullOrEmpty, so an empty string is omitted just like Nothing. After a round
    ''' trip through XML, such a value therefore comes back as Nothing rather than as an empty
    ''' string.
    ''' </summary>
    Public Overridable Function ShouldSerializeweitereAngaben() As Boolean
        Return Not String.IsNullOrEmpty(Me.weitereAngaben)
    End Function

    ''' <summary>
    ''' A single call writes the whole subtree: the debtor reference, the nested persons with their
    ''' spouse-or-partner entry and all children, and the free text. Each optional part is included
    ''' only if its ShouldSerialize check passes.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim returnValue As String
        Dim stringReader As StreamReader = Nothing
        Dim memoryStream As MemoryStream = Nothing
        Try
            memoryStream = New MemoryStream
            Dim xmlSettings As New XmlWriterSettings
            xmlSettings.Indent = True
            xmlSettings.IndentChars = "  "
            xmlSettings.NewLineOnAttributes = True
            Dim xmlWriter As XmlWriter = System.Xml.XmlWriter.Create(memoryStream, xmlSettings)
            Me.SerializerXml.[Serialize](xmlWriter, Me)
            ' Without this rewind the reader would start at the end of the written data and return
            ' nothing.
            memoryStream.Seek(0, SeekOrigin.Begin)
            stringReader = New StreamReader(memoryStream)
            returnValue = stringReader.ReadToEnd()
        Finally
            ' Disposing the reader closes the underlying MemoryStream too; the later check still
            ' covers early failures.
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose()
            End If
            If (Not (memoryStream) Is Nothing) Then
                memoryStream.Dispose()
            End If
        End Try
        Return returnValue
    End Function

    ''' <summary>
    ''' Wraps Deserialize(String) and reports success as a Boolean. obj is Nothing and exception is
    ''' set when parsing fails.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenUnterhaltsberechtigePersoneneigenesEinkommen, ByRef exception As Exception) As Boolean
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

    ''' <summary>
    ''' Discards the exception and returns only whether parsing succeeded.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenUnterhaltsberechtigePersoneneigenesEinkommen) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Rebuilds the full object graph, including the nested persons and children, from one XML
    ''' string whose root must fit this type.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenUnterhaltsberechtigePersoneneigenesEinkommen
        Dim stringReader As StringReader = Nothing
        Try
            stringReader = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)), nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenUnterhaltsberechtigePersoneneigenesEinkommen)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Parses directly from a caller-owned stream at its current position without closing it.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenUnterhaltsberechtigePersoneneigenesEinkommen
        Return CType(SerializerXml.Deserialize(s), nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenUnterhaltsberechtigePersoneneigenesEinkommen)
    End Function

    ''' <summary>
    ''' Captures any failure of SaveToFile(String) in exception and returns False.
    ''' </summary>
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

    ''' <summary>
    ''' The complete XML is produced before the target file is created or truncated, and WriteLine
    ''' then adds a trailing line break.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize()
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            streamWriter = xmlFile.CreateText()
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Non-throwing load: obj is Nothing unless reading and parsing both succeed.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenUnterhaltsberechtigePersoneneigenesEinkommen, ByRef exception As Exception) As Boolean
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

    ''' <summary>
    ''' Delegates to the overload above and drops the exception detail.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenUnterhaltsberechtigePersoneneigenesEinkommen) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' The file must exist. Its content is read completely and the handles are closed before the
    ''' string is handed to Deserialize(String).
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenUnterhaltsberechtigePersoneneigenesEinkommen
        Dim file As FileStream = Nothing
        Dim streamReader As StreamReader = Nothing
        Try
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            streamReader = New StreamReader(file)
            Dim xmlString As String = streamReader.ReadToEnd()
            streamReader.Close()
            file.Close()
            Return nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenUnterhaltsberechtigePersoneneigenesEinkommen.Deserialize(xmlString)
        Finally
            ' Second disposal for the error path; it has no effect after the explicit Close calls.
            If (Not (file) Is Nothing) Then
                file.Dispose()
            End If
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose()
            End If
        End Try
    End Function

    '-------------------------------------------------------------------------------
    ' Methoden und Eigenschaften zur Serialisierung: ENDE
    '-------------------------------------------------------------------------------

End Class

''' <summary>
''' Es treffen nur zwei Kategorien zu:
''' - Unterhaltsberechtigte Personen - neue Kategorie
''' 
''' In der Kategorie "Unterhaltsberechtigte Personen" soll die Trennung nach unterhaltsberechtigten Ehegatten oder eingetragsenen Lebenspartnern auf der einen Seite, und Kindern auf der anderen bleiben. Es können für die Kategorie "Unterhaltsberechtigte Personen" einzelne der Sachverhalte 
''' - eigene Einkünfte vom Schuldner zu unterhaltsberechtigten Personen freigegeben bei unterhaltsberechtigten Personen
''' - andere eigene Einkünfte des Schuldners
''' 
''' oder beide von oben gelten (entscheiden ist Informatikersache!)
'''
''' Es besteht in der Kategorie "Unterhaltsberechtigte Personen" die Möglichkeit eines Allgemeintextes (weitereAngaben). 
'''
''' Als einzelne Kategorien in der Kategorie "unterhaltsberechtigte Personen" kann es um familienrechtliche Beziehungen gehen bzw. um Kinder bzw. es kann hier 
''' von Interesse sein, um die im Abschnitt III - angesprochenen konkreten Unterhaltspflichten (Informatikersache!)
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),
 System.SerializableAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")> _
Public Class nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenUnterhaltsberechtigePersoneneigenesEinkommenUnterhaltsberechtigePersonen

    ''' <summary>
    ''' A single spouse-or-partner entry, in contrast to the array of children below.
    ''' </summary>
    Private mehegatteOderEingetragenerLebenspartner As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenUnterhaltsberechtigePersoneneigenesEinkommenUnterhaltsberechtigePersonenEhegatteOderEingetragenerLebenspartner
    ''' <summary>
    ''' Array of children; Nothing and an empty array both produce no kinder elements.
    ''' </summary>
    Private mkinder() As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenUnterhaltsberechtigePersoneneigenesEinkommenUnterhaltsberechtigePersonenKinder
    Public Property ehegatteOderEingetragenerLebenspartner() As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenUnterhaltsberechtigePersoneneigenesEinkommenUnterhaltsberechtigePersonenEhegatteOderEingetragenerLebenspartner
        Get
            Return Me.mehegatteOderEingetragenerLebenspartner
        End Get
        Set(ByVal value As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenUnterhaltsberechtigePersoneneigenesEinkommenUnterhaltsberechtigePersonenEhegatteOderEingetragenerLebenspartner)
            Me.mehegatteOderEingetragenerLebenspartner = value
        End Set
    End Property
    ''' <summary>
    ''' XmlElement on an array gives a flat list: each array item becomes its own sibling kinder
    ''' element directly inside this object, with no wrapping container. For example, two entries
    ''' yield two consecutive kinder elements, and on reading every kinder element found is
    ''' collected back into the array in document order. No ShouldSerialize method exists for
    ''' kinder, because a Nothing array already writes nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("kinder")> _
    Public Property kinder() As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenUnterhaltsberechtigePersoneneigenesEinkommenUnterhaltsberechtigePersonenKinder()
        Get
            Return Me.mkinder
        End Get
        Set(ByVal value As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenUnterhaltsberechtigePersoneneigenesEinkommenUnterhaltsberechtigePersonenKinder())
            Me.mkinder = value
        End Set
    End Property

    '--------------------------------------------------------------------------------
    ' Methoden und Eigenschaften zur Serialisierung: BEGIN
    '--------------------------------------------------------------------------------

    Private Shared _serializerXml As XmlSerializer

    ''' <summary>
    ''' Lazily created serializer for this class, kept in its own Shared field and reused by all
    ''' instances.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = New System.Xml.Serialization. _
                    XmlSerializerFactory().CreateSerializer( _
                    GetType(nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenUnterhaltsberechtigePersoneneigenesEinkommenUnterhaltsberechtigePersonen))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Omits the spouse-or-partner element while no entry is assigned.
    ''' </summary>
    Public Overridable Function ShouldSerializeehegatteOderEingetragenerLebenspartner() As Boolean
        Return Not Object.Equals(Me.mehegatteOderEingetragenerLebenspartner, Nothing)
    End Function

    ''' <summary>
    ''' The XML holds the optional spouse-or-partner element followed by one kinder element per
    ''' array item.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim returnValue As String
        Dim stringReader As StreamReader = Nothing
        Dim memoryStream As MemoryStream = Nothing
        Try
            memoryStream = New MemoryStream
            Dim xmlSettings As New XmlWriterSettings
            xmlSettings.Indent = True
            xmlSettings.IndentChars = "  "
            xmlSettings.NewLineOnAttributes = True
            Dim xmlWriter As XmlWriter = System.Xml.XmlWriter.Create(memoryStream, xmlSettings)
            Me.SerializerXml.[Serialize](xmlWriter, Me)
            ' Rewinding is required because the writer leaves the position after the last byte
            ' written.
            memoryStream.Seek(0, SeekOrigin.Begin)
            stringReader = New StreamReader(memoryStream)
            returnValue = stringReader.ReadToEnd()
        Finally
            ' Closing the reader closes the MemoryStream as well; the second check covers a
            ' failure before the reader existed.
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose()
            End If
            If (Not (memoryStream) Is Nothing) Then
                memoryStream.Dispose()
            End If
        End Try
        Return returnValue
    End Function

    ''' <summary>
    ''' Clears obj and exception, then converts any parse failure into False plus the caught
    ''' exception.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenUnterhaltsberechtigePersoneneigenesEinkommenUnterhaltsberechtigePersonen, ByRef exception As Exception) As Boolean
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

    ''' <summary>
    ''' Reports only success or failure and drops the exception.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenUnterhaltsberechtigePersoneneigenesEinkommenUnterhaltsberechtigePersonen) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Restores the spouse-or-partner entry and the children array from one XML document matching
    ''' this type.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenUnterhaltsberechtigePersoneneigenesEinkommenUnterhaltsberechtigePersonen
        Dim stringReader As StringReader = Nothing
        Try
            stringReader = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)), nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenUnterhaltsberechtigePersoneneigenesEinkommenUnterhaltsberechtigePersonen)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Reads from the given stream without rewinding or closing it; the caller stays responsible
    ''' for the stream.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenUnterhaltsberechtigePersoneneigenesEinkommenUnterhaltsberechtigePersonen
        Return CType(SerializerXml.Deserialize(s), nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenUnterhaltsberechtigePersoneneigenesEinkommenUnterhaltsberechtigePersonen)
    End Function

    ''' <summary>
    ''' Turns any error from SaveToFile(String) into False with the exception returned.
    ''' </summary>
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

    ''' <summary>
    ''' Serializes first, then creates or overwrites the file with UTF-8 text and a trailing line
    ''' break.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize()
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            streamWriter = xmlFile.CreateText()
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' obj is assigned only after the file has been read and parsed without error.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenUnterhaltsberechtigePersoneneigenesEinkommenUnterhaltsberechtigePersonen, ByRef exception As Exception) As Boolean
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

    ''' <summary>
    ''' Overload without the exception argument.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenUnterhaltsberechtigePersoneneigenesEinkommenUnterhaltsberechtigePersonen) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Requires an existing file and reads all of it into memory. Both readers are closed before
    ''' Deserialize(String) parses the text.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenUnterhaltsberechtigePersoneneigenesEinkommenUnterhaltsberechtigePersonen
        Dim file As FileStream = Nothing
        Dim streamReader As StreamReader = Nothing
        Try
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            streamReader = New StreamReader(file)
            Dim xmlString As String = streamReader.ReadToEnd()
            streamReader.Close()
            file.Close()
            Return nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenUnterhaltsberechtigePersoneneigenesEinkommenUnterhaltsberechtigePersonen.Deserialize(xmlString)
        Finally
            ' Disposes the file and the reader on the error path as well; repeating Dispose after
            ' Close is allowed.
            If (Not (file) Is Nothing) Then
                file.Dispose()
            End If
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose()
            End If
        End Try
    End Function

    '-------------------------------------------------------------------------------
    ' Methoden und Eigenschaften zur Serialisierung: ENDE
    '-------------------------------------------------------------------------------

End Class
