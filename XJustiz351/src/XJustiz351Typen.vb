' Defines XML-serializable data classes: a booking against a claim with amount and interest
' details, an order-type entry made of a code and a date, a debt title with its dates and issuing
' authority, and a code class derived from Code. XmlSerializer finds the Public ShouldSerializeX
' functions by naming convention and leaves out an element whenever the matching function returns
' False. Reference members are left out while Nothing, strings while empty, and several Date and
' Decimal members until their setter has raised a private flag. Each class repeats one set of
' helpers built on its own lazily created XmlSerializer. Serialize and SaveToFile write through
' that serializer, and the Deserialize and LoadFromFile overloads read back through it. The
' Boolean variants catch any exception and hand it out through a ByRef parameter.
Option Strict Off
Option Explicit On

Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO
Imports System
Imports System.ComponentModel
Imports XJustizTypen
Imports XJustiz350

''' <summary>
''' Holds one booking against a claim: its date, the part of the claim booked, a booking text, the
''' amount, a claim number, and an optional interest rate, method and interest period.
''' AnonymousType:=True makes the serializer treat the type as anonymous, so no named schema type is
''' produced for it.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeGVZForderungBuchung
    
    ''' <summary>
    ''' Backing field for datum. It stays Date.MinValue until it is assigned, and
    ''' ShouldSerializedatum writes it even in that state.
    ''' </summary>
    Private mdatum As Date
    
    Private mbuchungsart As CodeGDSForderungsteil
    
    Private mbuchungstext As CodeGVZBuchungstext
    
    Private mbetrag As TypeGDSGeldbetrag
    
    Private mforderungsnummer As String
    
    Private mzinssatz As Decimal
    
    Private mzinsmethode As CodeGVZZinsmethode
    
    ''' <summary>
    ''' Start and end of the interest period. Like datum they default to Date.MinValue, but each one
    ''' is written only after its own setter has run.
    ''' </summary>
    Private mzinsbeginndatum As Date
    
    Private mzinsendedatum As Date
    
    ''' <summary>
    ''' DataType:="date" writes only the year-month-day part, so any time of day stored in datum is
    ''' lost on a round trip.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property datum() As Date
        Get
            Return Me.mdatum
        End Get
        Set
            Me.mdatum = value
            Me._shouldSerializedatum = true
        End Set
    End Property
    
    Public Property buchungsart() As CodeGDSForderungsteil
        Get
            Return Me.mbuchungsart
        End Get
        Set
            Me.mbuchungsart = value
        End Set
    End Property
    
    Public Property buchungstext() As CodeGVZBuchungstext
        Get
            Return Me.mbuchungstext
        End Get
        Set
            Me.mbuchungstext = value
        End Set
    End Property
    
    Public Property betrag() As TypeGDSGeldbetrag
        Get
            Return Me.mbetrag
        End Get
        Set
            Me.mbetrag = value
        End Set
    End Property
    
    Public Property forderungsnummer() As String
        Get
            Return Me.mforderungsnummer
        End Get
        Set
            Me.mforderungsnummer = value
        End Set
    End Property
    
    Public Property zinssatz() As Decimal
        Get
            Return Me.mzinssatz
        End Get
        Set
            Me.mzinssatz = value
            ' Raising the flag is what lets ShouldSerializezinssatz emit the value. Assigning 0
            ' explicitly still sets it, so an explicit 0 is written while an untouched field is
            ' not.
            Me._shouldSerializezinssatz = true
        End Set
    End Property
    
    Public Property zinsmethode() As CodeGVZZinsmethode
        Get
            Return Me.mzinsmethode
        End Get
        Set
            Me.mzinsmethode = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property zinsbeginndatum() As Date
        Get
            Return Me.mzinsbeginndatum
        End Get
        Set
            Me.mzinsbeginndatum = value
            ' No code resets this flag. Once zinsbeginndatum has been assigned, the element stays
            ' in the output even if it is set back to Date.MinValue.
            Me._shouldSerializezinsbeginndatum = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property zinsendedatum() As Date
        Get
            Return Me.mzinsendedatum
        End Get
        Set
            Me.mzinsendedatum = value
            Me._shouldSerializezinsendedatum = true
        End Set
    End Property

    Private _shouldSerializedatum As Boolean

    ''' <summary>
    ''' Object.Equals boxes the Date, and a boxed value is never Nothing. This therefore returns
    ''' True for every value, and datum is written as Date.MinValue when it was never assigned.
    ''' </summary>
    Public Overridable Function ShouldSerializedatum() As Boolean
        Return Not Object.Equals(mdatum, Nothing)
    End Function


    Private _shouldSerializezinssatz As Boolean

    Public Overridable Function ShouldSerializezinssatz() As Boolean
        ' The Decimal is written once it has been set, so an unset zinssatz is left out rather
        ' than written as 0.
        Return Me._shouldSerializezinssatz
    End Function


    Private _shouldSerializezinsbeginndatum As Boolean

    Public Overridable Function ShouldSerializezinsbeginndatum() As Boolean
        ' Unlike datum, zinsbeginndatum is written only once it has been assigned.
        Return Me._shouldSerializezinsbeginndatum
    End Function


    Private _shouldSerializezinsendedatum As Boolean

    Public Overridable Function ShouldSerializezinsendedatum() As Boolean
        ' Unlike datum, zinsendedatum is written only once it has been assigned.
        Return Me._shouldSerializezinsendedatum
    End Function


    ''' <summary>
    ''' Left out while mbuchungsart holds Nothing. XmlSerializer pairs this function with the
    ''' property purely by the name ShouldSerialize plus the property name, so renaming either one
    ''' silently removes the check.
    ''' </summary>
    Public Overridable Function ShouldSerializebuchungsart() As Boolean
        Return Not Object.Equals(mbuchungsart, Nothing)
    End Function


    Public Overridable Function ShouldSerializebuchungstext() As Boolean
        Return Not Object.Equals(mbuchungstext, Nothing)
    End Function


    ''' <summary>
    ''' The result depends only on whether the field holds Nothing, not on what the amount object
    ''' contains.
    ''' </summary>
    Public Overridable Function ShouldSerializebetrag() As Boolean
        Return Not Object.Equals(mbetrag, Nothing)
    End Function


    Public Overridable Function ShouldSerializezinsmethode() As Boolean
        ' CodeGVZZinsmethode is a class (defined below), so this is False exactly while no
        ' interest method has been assigned.
        Return Not Object.Equals(mzinsmethode, Nothing)
    End Function


    Public Overridable Function ShouldSerializeforderungsnummer() As Boolean
        ' Reads through the property. Both Nothing and an empty string suppress the element, so an
        ' empty claim number is never written.
        Return Not String.IsNullOrEmpty(Me.forderungsnummer)
    End Function

#Region "Serialize/Deserialize"
    ''' <summary>
    ''' Serializes current TypeGVZForderungBuchung object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        Dim Serialized As String = Nothing
        Dim XmlStream As StreamReader = Nothing
        Dim MemStream As MemoryStream = Nothing
        Try
            ' The XML is built in memory first so it can be returned as a string. The writer
            ' settings indent child elements by two spaces and put each attribute on its own line.
            MemStream = New MemoryStream()
            Dim WriterSettings = New XmlWriterSettings With {
.Indent = True,
.IndentChars = "  ",
.NewLineOnAttributes = True
}
            Dim xmlWriter As XmlWriter = XmlWriter.Create(MemStream, WriterSettings)
            ' Uses the shared serializer from SerializerXml, which emits or skips each element
            ' according to the ShouldSerialize functions above.
            SerializerXml.Serialize(xmlWriter, Me)
            ' Rewinds to the start so ReadToEnd returns everything just written, instead of
            ' nothing from the end of the stream.
            MemStream.Seek(0, SeekOrigin.Begin)
            ' StreamReader detects the encoding from a byte-order mark by default, so a UTF-8 mark
            ' written by the XmlWriter does not end up in the returned string.
            XmlStream = New StreamReader(MemStream)
            Serialized = XmlStream.ReadToEnd()
        Finally

            ' Disposing the reader also closes MemStream. The MemStream check below still matters
            ' when an exception occurs before the reader exists, and disposing twice has no
            ' effect.
            If Not (XmlStream Is Nothing) Then
                XmlStream.Dispose()
            End If
            If Not (MemStream Is Nothing) Then
                MemStream.Dispose()
            End If
        End Try
        ' Reached only when no exception escaped above, so on this path Serialized holds the
        ' complete text read back from the stream.
        Return Serialized
    End Function

    ''' <summary>
    ''' Deserializes workflow markup into an TypeGVZForderungBuchung object
    ''' </summary>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output TypeGVZForderungBuchung object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this TypeGVZForderungBuchung object can be deserialized</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGVZForderungBuchung, ByRef exception As Exception) As Boolean
        ' Both outputs are reset first. A failure leaves obj as Nothing with the cause in
        ' exception, and a success leaves exception as Nothing.
        exception = Nothing
        obj = Nothing
        Try
            ' Any exception from the string overload, such as a null input or markup that does not
            ' fit this type, is caught here and turned into a False result.
            obj = Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGVZForderungBuchung) As Boolean
        Dim exception As Exception = Nothing
        ' Works like the three-argument overload but drops the caught exception, so the caller
        ' sees only True or False.
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(ByVal input As String) As TypeGVZForderungBuchung
        Dim XmlStream As StringReader = Nothing
        Try
            ' A null input makes the StringReader constructor throw, and that exception propagates
            ' to the caller of this overload.
            XmlStream = New StringReader(input)
            ' The serializer throws InvalidOperationException when the document does not match
            ' this type's mapping. CType then only converts the object it returned.
            Return CType(SerializerXml.Deserialize(XmlReader.Create(XmlStream)), TypeGVZForderungBuchung)
        Finally

            If Not (XmlStream Is Nothing) Then
                XmlStream.Dispose()
            End If
        End Try
    End Function

    Public Shared Function Deserialize(ByVal s As Stream) As TypeGVZForderungBuchung
        ' Reads from the stream's current position and leaves the stream open. The caller owns the
        ' stream and must dispose it.
        Return CType(SerializerXml.Deserialize(s), TypeGVZForderungBuchung)
    End Function

    ''' <summary>
    ''' Serializes current TypeGVZForderungBuchung object into file
    ''' </summary>
    ''' <param name="fileName">name of the file to save to</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        ' Clears exception first and sets it only if building or writing the file fails.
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
        Dim streamWriter As StreamWriter = Nothing
        Try
            ' The whole document is built as a string before the file is touched, so a
            ' serialization failure leaves any existing file unchanged.
            Dim xmlString As String = Serialize()
            Dim xmlfile As New FileInfo(fileName)
            ' CreateText creates the file, or overwrites an existing one, and writes UTF-8 text.
            streamWriter = xmlfile.CreateText()
            ' WriteLine adds a line break after the XML, so the file ends with a newline that the
            ' string from Serialize does not contain.
            streamWriter.WriteLine(xmlString)
            ' Close flushes on the success path. The Finally block disposes the writer again to
            ' release the file when an exception interrupts the write.
            streamWriter.Close()

        Finally

            If Not (streamWriter Is Nothing) Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Deserializes xml markup from file into an TypeGVZForderungBuchung object
    ''' </summary>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="obj">Output TypeGVZForderungBuchung object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this TypeGVZForderungBuchung object can be deserialized</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGVZForderungBuchung, ByRef exception As Exception) As Boolean
        ' Uses the same output contract as the Deserialize wrapper. obj stays Nothing and
        ' exception is filled when the file is missing, unreadable or not valid for this type.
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

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGVZForderungBuchung) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeGVZForderungBuchung
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' FileMode.Open requires the file to exist. A missing file throws
            ' FileNotFoundException before anything is read.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            ' The file is read completely into memory and then parsed through the string overload,
            ' so both streams are closed before parsing starts.
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            file.Close()
            Return Deserialize(xmlString)
        Finally

            ' On the normal path both streams are already closed. These calls only matter when
            ' reading throws, and repeated disposal is harmless.
            If Not (file Is Nothing) Then
                file.Dispose()
            End If
            If Not (sr Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

    Private Shared _serializerXml As XmlSerializer
    ''' <summary>
    ''' XmlSerializer lazy loading
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get

            ' Created on first access and reused by every later call in this class. Each class
            ' below keeps its own static instance bound to its own type.
            If (_serializerXml Is Nothing) Then
                ' The factory builds a serializer mapped to TypeGVZForderungBuchung, so every
                ' Deserialize overload here expects a document of that type.
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeGVZForderungBuchung))
            End If

            Return _serializerXml
        End Get
    End Property
#End Region
End Class


''' <summary>
''' Pairs a code for the kind of order with the date it applies to. Only the code is left out while
''' unset.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
  System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.xjustiz.de")> _
Public Class TypeGVZSonderakteAuftragsart
    Private _shouldSerializeauftragsartdatum As Boolean


    ''' <summary>
    ''' The element name is given explicitly because auftragsart.code contains a dot, which a VB
    ''' property name cannot contain.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("auftragsart.code")> _
    Public Property auftragsartcode() As CodeGVZAuftragsart
    Get
        Return Me.mauftragsartcode
    End Get
    Set
        Me.mauftragsartcode = Value
    End Set
    End Property
    Private mauftragsartcode As CodeGVZAuftragsart

    ''' <summary>
    ''' Written as auftragsart.datum in date-only form, so any time of day is dropped.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("auftragsart.datum", DataType:="date")> _
    Public Property auftragsartdatum() As Date
    Get
        Return Me.mauftragsartdatum
    End Get
    Set
        Me.mauftragsartdatum = Value
        Me._shouldSerializeauftragsartdatum = true
    End Set
    End Property
    Private mauftragsartdatum As Date


    Public Overridable Function ShouldSerializeauftragsartdatum() As Boolean
        ' A boxed Date is never Nothing, so this is always True. The date is written as
        ' Date.MinValue when it was never assigned.
        Return Not Object.Equals(mauftragsartdatum, Nothing)
    End Function


    Public Overridable Function ShouldSerializeauftragsartcode() As Boolean
        ' A plain reference test: the code element is left out until a code object is assigned.
        Return Not mauftragsartcode Is Nothing
    End Function

#Region "Serialize/Deserialize"
    ''' <summary>
    ''' Serializes current TypeGVZSonderakteAuftragsart object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        Dim Serialized As String = Nothing
        Dim XmlStream As StreamReader = Nothing
        Dim MemStream As MemoryStream = Nothing
        Try
            ' Serialization follows the same in-memory pattern as in TypeGVZForderungBuchung:
            ' write to the stream, rewind, read back as text.
            MemStream = New MemoryStream()
            Dim WriterSettings = New XmlWriterSettings With {
.Indent = True,
.IndentChars = "  ",
.NewLineOnAttributes = True
}
            Dim xmlWriter As XmlWriter = XmlWriter.Create(MemStream, WriterSettings)
            ' The serializer used here is this class's own instance, mapped to
            ' TypeGVZSonderakteAuftragsart.
            SerializerXml.Serialize(xmlWriter, Me)
            ' Without this rewind the reader would start at the end of the written data and return
            ' an empty string.
            MemStream.Seek(0, SeekOrigin.Begin)
            XmlStream = New StreamReader(MemStream)
            Serialized = XmlStream.ReadToEnd()
        Finally

            If Not (XmlStream Is Nothing) Then
                XmlStream.Dispose()
            End If
            If Not (MemStream Is Nothing) Then
                MemStream.Dispose()
            End If
        End Try
        Return Serialized
    End Function

    ''' <summary>
    ''' Deserializes workflow markup into an TypeGVZSonderakteAuftragsart object
    ''' </summary>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output TypeGVZSonderakteAuftragsart object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this TypeGVZSonderakteAuftragsart object can be deserialized</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGVZSonderakteAuftragsart, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' A failure here leaves obj as Nothing, as set just above, rather than a partly filled
            ' object.
            obj = Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGVZSonderakteAuftragsart) As Boolean
        Dim exception As Exception = Nothing
        ' The exception is discarded, so the reason for a False result cannot be recovered through
        ' this overload.
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(ByVal input As String) As TypeGVZSonderakteAuftragsart
        Dim XmlStream As StringReader = Nothing
        Try
            ' Throws for a null input before any parsing starts.
            XmlStream = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(XmlStream)), TypeGVZSonderakteAuftragsart)
        Finally

            If Not (XmlStream Is Nothing) Then
                XmlStream.Dispose()
            End If
        End Try
    End Function

    Public Shared Function Deserialize(ByVal s As Stream) As TypeGVZSonderakteAuftragsart
        ' The stream is neither rewound nor closed, so the caller must position it at the start of
        ' the XML.
        Return CType(SerializerXml.Deserialize(s), TypeGVZSonderakteAuftragsart)
    End Function

    ''' <summary>
    ''' Serializes current TypeGVZSonderakteAuftragsart object into file
    ''' </summary>
    ''' <param name="fileName">name of the file to save to</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            ' Any I/O or serialization exception from the Sub overload becomes a False result
            ' here.
            SaveToFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function

    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            ' Serializing before opening the file means a serialization error never truncates an
            ' existing file.
            Dim xmlString As String = Serialize()
            Dim xmlfile As New FileInfo(fileName)
            ' An existing file at fileName is overwritten without warning.
            streamWriter = xmlfile.CreateText()
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()

        Finally

            If Not (streamWriter Is Nothing) Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Deserializes xml markup from file into an TypeGVZSonderakteAuftragsart object
    ''' </summary>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="obj">Output TypeGVZSonderakteAuftragsart object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this TypeGVZSonderakteAuftragsart object can be deserialized</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGVZSonderakteAuftragsart, ByRef exception As Exception) As Boolean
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

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGVZSonderakteAuftragsart) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeGVZSonderakteAuftragsart
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' Opened read-only, so a file that is read-only on disk can still be loaded.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            ' The whole content is read before parsing, so very large files are held in memory
            ' twice: once as text and once as objects.
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            file.Close()
            Return Deserialize(xmlString)
        Finally

            ' Needed only when an exception skips the Close calls above.
            If Not (file Is Nothing) Then
                file.Dispose()
            End If
            If Not (sr Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

    Private Shared _serializerXml As XmlSerializer
    ''' <summary>
    ''' XmlSerializer lazy loading
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get

            ' Lazily built on first use and then kept for the life of the process.
            If (_serializerXml Is Nothing) Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeGVZSonderakteAuftragsart))
            End If

            Return _serializerXml
        End Get
    End Property
#End Region
End Class

''' <summary>
''' Describes a debt title: its kind, a free-text designation, a reference number, the issuing
''' authority and four dates. Unlike the two classes above, it has a named XML type,
''' Type.GVZ.Schuldtitel, that other types can refer to.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Type.GVZ.Schuldtitel", [Namespace]:="http://www.xjustiz.de")> _
Public Class TypeGVZSchuldtitel


    Public Property titelart() As CodeGVZTitelart
    Get
        Return Me.mtitelart
    End Get
    Set
        Me.mtitelart = Value
    End Set
    End Property
    Private mtitelart As CodeGVZTitelart

    Public Property titelbezeichnung() As String
    Get
        Return Me.mtitelbezeichnung
    End Get
    Set
        Me.mtitelbezeichnung = Value
    End Set
    End Property
    Private mtitelbezeichnung As String

    Public Property aktenzeichen() As TypeGDSAktenzeichen
    Get
        Return Me.maktenzeichen
    End Get
    Set
        Me.maktenzeichen = Value
    End Set
    End Property
    Private maktenzeichen As TypeGDSAktenzeichen

    ''' <summary>
    ''' The underscore is part of the property name, and the serializer uses that name unchanged as
    ''' the element name.
    ''' </summary>
    Public Property auswahl_ausstellendeBehoerde() As TypeGVZSchuldtitelAuswahl_ausstellendeBehoerde
    Get
        Return Me.mauswahl_ausstellendeBehoerde
    End Get
    Set
        Me.mauswahl_ausstellendeBehoerde = Value
    End Set
    End Property
    Private mauswahl_ausstellendeBehoerde As TypeGVZSchuldtitelAuswahl_ausstellendeBehoerde

    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")> _
    Public Property titeldatum() As Date
    Get
        Return Me.mtiteldatum
    End Get
    Set
        Me.mtiteldatum = Value
        Me._shouldSerializetiteldatum = true
    End Set
    End Property
    Private mtiteldatum As Date

    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")> _
    Public Property zustelldatum() As Date
    Get
        Return Me.mzustelldatum
    End Get
    Set
        Me.mzustelldatum = Value
        ' Setting any of the last three dates is what makes it appear in the XML. Setting it back
        ' to Date.MinValue does not remove it again, because no code resets these flags.
        Me._shouldSerializezustelldatum = true
    End Set
    End Property
    Private mzustelldatum As Date

    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")> _
    Public Property rechtsnachfolgedatum() As Date
    Get
        Return Me.mrechtsnachfolgedatum
    End Get
    Set
        Me.mrechtsnachfolgedatum = Value
        Me._shouldSerializerechtsnachfolgedatum = true
    End Set
    End Property
    Private mrechtsnachfolgedatum As Date

    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")> _
    Public Property rechtsnachfolgezustelldatum() As Date
    Get
        Return Me.mrechtsnachfolgezustelldatum
    End Get
    Set
        Me.mrechtsnachfolgezustelldatum = Value
        Me._shouldSerializerechtsnachfolgezustelldatum = true
    End Set
    End Property
    Private mrechtsnachfolgezustelldatum As Date

    ''' <summary>
    ''' One flag per date, each raised only by its own setter and read by the matching
    ''' ShouldSerialize function.
    ''' </summary>
    Private _shouldSerializerechtsnachfolgezustelldatum As Boolean
    Private _shouldSerializerechtsnachfolgedatum As Boolean
    Private _shouldSerializezustelldatum As Boolean
    Private _shouldSerializetiteldatum As Boolean

    Public Overridable Function ShouldSerializetiteldatum() As Boolean
        ' Always True, because a boxed Date never equals Nothing, so titeldatum is always
        ' written. The other three dates are written only once they have been assigned.
        Return Not Object.Equals(mtiteldatum, Nothing)
    End Function


    Public Overridable Function ShouldSerializezustelldatum() As Boolean
        Return Me._shouldSerializezustelldatum
    End Function


    Public Overridable Function ShouldSerializerechtsnachfolgedatum() As Boolean
        Return Me._shouldSerializerechtsnachfolgedatum
    End Function


    Public Overridable Function ShouldSerializerechtsnachfolgezustelldatum() As Boolean
        Return Me._shouldSerializerechtsnachfolgezustelldatum
    End Function


    Public Overridable Function ShouldSerializetitelart() As Boolean
        ' Left out while no title kind is assigned.
        Return Not mtitelart Is Nothing
    End Function


    Public Overridable Function ShouldSerializeaktenzeichen() As Boolean
        ' The reference number is written only when an object is present; its contents are not
        ' inspected here.
        Return Not maktenzeichen Is Nothing
    End Function


    Public Overridable Function ShouldSerializeauswahl_ausstellendeBehoerde() As Boolean
        Return Not mauswahl_ausstellendeBehoerde Is Nothing
    End Function


    Public Overridable Function ShouldSerializetitelbezeichnung() As Boolean
        ' Both Nothing and an empty designation are left out.
        Return Not String.IsNullOrEmpty(Me.titelbezeichnung)
    End Function

#Region "Serialize/Deserialize"
    ''' <summary>
    ''' Serializes current TypeGVZSchuldtitel object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        Dim Serialized As String = Nothing
        Dim XmlStream As StreamReader = Nothing
        Dim MemStream As MemoryStream = Nothing
        Try
            ' Same in-memory round trip as in the classes above, with two-space indentation and
            ' one attribute per line.
            MemStream = New MemoryStream()
            Dim WriterSettings = New XmlWriterSettings With {
.Indent = True,
.IndentChars = "  ",
.NewLineOnAttributes = True
}
            Dim xmlWriter As XmlWriter = XmlWriter.Create(MemStream, WriterSettings)
            ' Which of the four dates appear is decided here by the flags and ShouldSerialize
            ' functions above.
            SerializerXml.Serialize(xmlWriter, Me)
            ' Rewinds so the whole serialized title is read back.
            MemStream.Seek(0, SeekOrigin.Begin)
            XmlStream = New StreamReader(MemStream)
            Serialized = XmlStream.ReadToEnd()
        Finally

            If Not (XmlStream Is Nothing) Then
                XmlStream.Dispose()
            End If
            If Not (MemStream Is Nothing) Then
                MemStream.Dispose()
            End If
        End Try
        Return Serialized
    End Function

    ''' <summary>
    ''' Deserializes workflow markup into an TypeGVZSchuldtitel object
    ''' </summary>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output TypeGVZSchuldtitel object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this TypeGVZSchuldtitel object can be deserialized</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGVZSchuldtitel, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' On failure obj stays Nothing and the exception is caught by the Catch below.
            obj = Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGVZSchuldtitel) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(ByVal input As String) As TypeGVZSchuldtitel
        Dim XmlStream As StringReader = Nothing
        Try
            XmlStream = New StringReader(input)
            ' Throws InvalidOperationException from the serializer when the markup does not match
            ' the Type.GVZ.Schuldtitel mapping.
            Return CType(SerializerXml.Deserialize(XmlReader.Create(XmlStream)), TypeGVZSchuldtitel)
        Finally

            If Not (XmlStream Is Nothing) Then
                XmlStream.Dispose()
            End If
        End Try
    End Function

    Public Shared Function Deserialize(ByVal s As Stream) As TypeGVZSchuldtitel
        ' The caller keeps ownership of the stream, which this method does not close.
        Return CType(SerializerXml.Deserialize(s), TypeGVZSchuldtitel)
    End Function

    ''' <summary>
    ''' Serializes current TypeGVZSchuldtitel object into file
    ''' </summary>
    ''' <param name="fileName">name of the file to save to</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            ' Calls the Sub overload. Any failure there, including a bad path, is reported through
            ' exception.
            SaveToFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function

    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            ' Built entirely in memory before the file is opened.
            Dim xmlString As String = Serialize()
            Dim xmlfile As New FileInfo(fileName)
            ' Creates or overwrites the target file.
            streamWriter = xmlfile.CreateText()
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()

        Finally

            If Not (streamWriter Is Nothing) Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Deserializes xml markup from file into an TypeGVZSchuldtitel object
    ''' </summary>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="obj">Output TypeGVZSchuldtitel object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this TypeGVZSchuldtitel object can be deserialized</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGVZSchuldtitel, ByRef exception As Exception) As Boolean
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

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGVZSchuldtitel) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeGVZSchuldtitel
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' A missing file or denied access throws here and reaches the caller unchanged.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            file.Close()
            ' Parsing runs after both streams are closed, so a parse error does not leave the file
            ' locked.
            Return Deserialize(xmlString)
        Finally

            ' Cleanup for the exception path; repeated disposal after Close has no effect.
            If Not (file Is Nothing) Then
                file.Dispose()
            End If
            If Not (sr Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

    Private Shared _serializerXml As XmlSerializer
    ''' <summary>
    ''' XmlSerializer lazy loading
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get

            ' Bound to TypeGVZSchuldtitel and reused by every overload in this class.
            If (_serializerXml Is Nothing) Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeGVZSchuldtitel))
            End If

            Return _serializerXml
        End Get
    End Property
#End Region
End Class

''' <summary>
''' A code class derived from Code. It adds no members of its own and only supplies serialization
''' helpers bound to its named type, Code.GVZ.Zinsmethode, so the serializer writes the members
''' inherited from Code.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.GVZ.Zinsmethode", [Namespace]:="http://www.xjustiz.de")> _
Public Class CodeGVZZinsmethode
    Inherits Code


#Region "Serialize/Deserialize"
    ''' <summary>
    ''' Serializes current CodeGVZZinsmethode object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Shadows Function Serialize() As String
        ' Shadows hides Code's Serialize. This version runs only when it is called through a
        ' CodeGVZZinsmethode reference; through a Code-typed reference the base version runs.
        Dim Serialized As String = Nothing
        Dim XmlStream As StreamReader = Nothing
        Dim MemStream As MemoryStream = Nothing
        Try
            ' Same in-memory write, rewind and read sequence as the other classes.
            MemStream = New MemoryStream()
            Dim WriterSettings = New XmlWriterSettings With {
.Indent = True,
.IndentChars = "  ",
.NewLineOnAttributes = True
}
            Dim xmlWriter As XmlWriter = XmlWriter.Create(MemStream, WriterSettings)
            ' The serializer was created for CodeGVZZinsmethode, so this object is written with
            ' this type's mapping, inherited Code members included.
            SerializerXml.Serialize(xmlWriter, Me)
            ' Rewinds so the text just written can be read back.
            MemStream.Seek(0, SeekOrigin.Begin)
            XmlStream = New StreamReader(MemStream)
            Serialized = XmlStream.ReadToEnd()
        Finally

            ' Disposing the reader also closes the memory stream beneath it.
            If Not (XmlStream Is Nothing) Then
                XmlStream.Dispose()
            End If
            If Not (MemStream Is Nothing) Then
                MemStream.Dispose()
            End If
        End Try
        Return Serialized
    End Function

    ''' <summary>
    ''' Deserializes workflow markup into an CodeGVZZinsmethode object
    ''' </summary>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output CodeGVZZinsmethode object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this CodeGVZZinsmethode object can be deserialized</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGVZZinsmethode, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' Any exception from parsing is caught below and reported through the ByRef exception.
            obj = Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGVZZinsmethode) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(ByVal input As String) As CodeGVZZinsmethode
        Dim XmlStream As StringReader = Nothing
        Try
            XmlStream = New StringReader(input)
            ' Throws when input is Nothing or when the markup does not match this type's mapping.
            Return CType(SerializerXml.Deserialize(XmlReader.Create(XmlStream)), CodeGVZZinsmethode)
        Finally

            If Not (XmlStream Is Nothing) Then
                XmlStream.Dispose()
            End If
        End Try
    End Function

    Public Shared Function Deserialize(ByVal s As Stream) As CodeGVZZinsmethode
        ' Reads from the current stream position and leaves the stream open for the caller.
        Return CType(SerializerXml.Deserialize(s), CodeGVZZinsmethode)
    End Function

    ''' <summary>
    ''' Serializes current CodeGVZZinsmethode object into file
    ''' </summary>
    ''' <param name="fileName">name of the file to save to</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Shadows Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            ' SaveToFile is shadowed as well, so this inner call resolves to the Sub overload of
            ' this class.
            SaveToFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function

    Public Overridable Shadows Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            ' Resolves to this class's shadowing Serialize, not the one on Code.
            Dim xmlString As String = Serialize()
            Dim xmlfile As New FileInfo(fileName)
            ' Creates the file or overwrites an existing one.
            streamWriter = xmlfile.CreateText()
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()

        Finally

            If Not (streamWriter Is Nothing) Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Deserializes xml markup from file into an CodeGVZZinsmethode object
    ''' </summary>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="obj">Output CodeGVZZinsmethode object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this CodeGVZZinsmethode object can be deserialized</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGVZZinsmethode, ByRef exception As Exception) As Boolean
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

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGVZZinsmethode) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As CodeGVZZinsmethode
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' FileMode.Open throws when the file does not exist.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            file.Close()
            ' Parsing goes through this class's string overload, so the result is always a
            ' CodeGVZZinsmethode or an exception.
            Return Deserialize(xmlString)
        Finally

            ' Releases the file only when an exception skipped the Close calls above.
            If Not (file Is Nothing) Then
                file.Dispose()
            End If
            If Not (sr Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

    Private Shared _serializerXml As XmlSerializer
    ''' <summary>
    ''' XmlSerializer lazy loading
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get

            ' Built on first use, bound to CodeGVZZinsmethode, and kept separately from any
            ' serializer the base class may hold.
            If (_serializerXml Is Nothing) Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(CodeGVZZinsmethode))
            End If

            Return _serializerXml
        End Get
    End Property
#End Region
End Class
