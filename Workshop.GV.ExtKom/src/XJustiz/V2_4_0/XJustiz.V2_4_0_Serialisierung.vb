' Defines four XML-serializable classes: TypeGVZForderungBuchung, TypeGDSHerstellerinformation,
' TypeGDSOrganisation and TypeGDSOrganisationBezeichnung. Each class pairs lazily created child
' objects or lists with ShouldSerialize methods, which XmlSerializer calls by naming convention to
' decide which optional elements it writes. Each class builds one shared XmlSerializer for its own
' type on first use. That serializer feeds Serialize and the string and stream Deserialize
' overloads, and SaveToFile and LoadFromFile go through the string forms. The overloads taking
' ByRef obj and exception catch any failure and return False instead of throwing. When a parent is
' serialized, its nested objects are written as child elements, so their own helpers matter only
' when such an object is handled on its own.
Option Explicit On
Option Infer Off
Option Strict On

Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO


Namespace XJustiz.V2_4_0


    ''' <summary>
    ''' Anonymous XML type. The four date and interest-rate values are written only after their
    ''' setters have run. The three object-valued children are written as soon as their objects
    ''' exist, even if they were created only by reading the property.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),
     System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True,
                                               [Namespace]:="http://www.xjustiz.de")>
    Public Class TypeGVZForderungBuchung

#Region "items"

        ''' <summary>
        ''' The Date and Decimal fields start at their type defaults (Date.MinValue and 0D). Without
        ''' the flags below, those defaults would be written as if they were real values.
        ''' </summary>
        Private mdatum As Date
        Private mbuchungsart As CodeGVZBuchungsart
        Private mbuchungstext As String
        Private mbetrag As TypeGDSGeldbetrag
        Private mforderungsnummer As String
        ''' <summary>
        ''' The flag below is what tells an unset rate apart from a rate deliberately set to zero.
        ''' </summary>
        Private mzinssatz As Decimal
        Private mzinsmethode As CodeGVZZinsmethode
        Private mzinsbeginndatum As Date
        Private mzinsendedatum As Date

#End Region

        ''' <summary>
        ''' One instance is shared by every object of this class and is built lazily by the
        ''' Serializer property.
        ''' </summary>
        Private Shared sSerializer As XmlSerializer
        ''' <summary>
        ''' Each flag is set to True by the matching setter and never reset. Deserializing an
        ''' element also goes through that setter, so a loaded object writes the same optional date
        ''' and rate elements back out.
        ''' </summary>
        Private _shouldSerializedatum As Boolean
        Private _shouldSerializezinsendedatum As Boolean
        Private _shouldSerializezinsbeginndatum As Boolean
        Private _shouldSerializezinssatz As Boolean

#Region "Properties"

        ''' <summary>
        ''' DataType "date" makes the serializer write and read only the calendar day. A value
        ''' carrying a time of day loses that time on a round trip.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>
        Public Property datum() As Date
            Get
                Return mdatum
            End Get
            Set(ByVal Value As Date)
                mdatum = Value
                ' The flag is raised even when the assigned value equals the default, so assigning
                ' Date.MinValue explicitly still produces a datum element.
                _shouldSerializedatum = True
            End Set
        End Property

        Public Property buchungsart() As CodeGVZBuchungsart
            Get
                ' The getter never returns Nothing. Because ShouldSerializebuchungsart tests the
                ' field, simply reading this property is enough to make the element appear in the
                ' output.
                If (mbuchungsart Is Nothing) Then
                    mbuchungsart = New CodeGVZBuchungsart()
                End If
                Return mbuchungsart
            End Get
            Set(ByVal Value As CodeGVZBuchungsart)
                mbuchungsart = Value
            End Set
        End Property

        Public Property buchungstext() As String
            Get
                Return mbuchungstext
            End Get
            Set(ByVal Value As String)
                mbuchungstext = Value
            End Set
        End Property

        ''' <summary>
        ''' Same lazy creation as buchungsart. Reading betrag, even only to check it, makes
        ''' ShouldSerializebetrag return True from then on.
        ''' </summary>
        Public Property betrag() As TypeGDSGeldbetrag
            Get
                If (mbetrag Is Nothing) Then
                    mbetrag = New TypeGDSGeldbetrag()
                End If
                Return mbetrag
            End Get
            Set(ByVal Value As TypeGDSGeldbetrag)
                mbetrag = Value
            End Set
        End Property

        Public Property forderungsnummer() As String
            Get
                Return mforderungsnummer
            End Get
            Set(ByVal Value As String)
                mforderungsnummer = Value
            End Set
        End Property

        ''' <summary>
        ''' Example: a new object leaves the zinssatz element out. After zinssatz = 0D the element
        ''' is written with the value 0, because the setter raised the flag.
        ''' </summary>
        Public Property zinssatz() As Decimal
            Get
                Return mzinssatz
            End Get
            Set(ByVal Value As Decimal)
                mzinssatz = Value
                _shouldSerializezinssatz = True
            End Set
        End Property

        ''' <summary>
        ''' Created on first read, like the other object-valued properties. Assigning Nothing hides
        ''' the element again until the next read.
        ''' </summary>
        Public Property zinsmethode() As CodeGVZZinsmethode
            Get
                If (mzinsmethode Is Nothing) Then
                    mzinsmethode = New CodeGVZZinsmethode()
                End If
                Return mzinsmethode
            End Get
            Set(ByVal Value As CodeGVZZinsmethode)
                mzinsmethode = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>
        Public Property zinsbeginndatum() As Date
            Get
                Return mzinsbeginndatum
            End Get
            Set(ByVal Value As Date)
                mzinsbeginndatum = Value
                _shouldSerializezinsbeginndatum = True
            End Set
        End Property

        ''' <summary>
        ''' Independent of zinsbeginndatum: each date has its own flag, so either date can be
        ''' written without the other.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>
        Public Property zinsendedatum() As Date
            Get
                Return mzinsendedatum
            End Get
            Set(ByVal Value As Date)
                mzinsendedatum = Value
                _shouldSerializezinsendedatum = True
            End Set
        End Property

#End Region

        ''' <summary>
        ''' Creating an XmlSerializer is comparatively costly. The instance is therefore built on
        ''' the first Serialize or Deserialize call and reused by every later call for this class.
        ''' </summary>
        Private Shared ReadOnly Property Serializer() As XmlSerializer
            Get
                If (sSerializer Is Nothing) Then
                    sSerializer = New XmlSerializerFactory().CreateSerializer(
                                      GetType(TypeGVZForderungBuchung)) '[TypeGVZForderungBuchung]
                End If
                Return sSerializer
            End Get
        End Property

#Region "ShouldSerialize"
        ''' <summary>
        ''' XmlSerializer looks for public ShouldSerialize plus the property name and leaves the
        ''' element out when the method returns False. Overridable lets a subclass force or suppress
        ''' an element.
        ''' </summary>
        Public Overridable Function ShouldSerializedatum() As Boolean
            Return _shouldSerializedatum
        End Function
        Public Overridable Function ShouldSerializezinssatz() As Boolean
            Return _shouldSerializezinssatz
        End Function
        Public Overridable Function ShouldSerializezinsbeginndatum() As Boolean
            Return _shouldSerializezinsbeginndatum
        End Function
        Public Overridable Function ShouldSerializezinsendedatum() As Boolean
            Return _shouldSerializezinsendedatum
        End Function
        ''' <summary>
        ''' These three methods check the backing field, not the property, so the check itself
        ''' creates nothing. They return True after any getter read, or after a non-Nothing
        ''' assignment.
        ''' </summary>
        Public Overridable Function ShouldSerializebuchungsart() As Boolean
            Return Not Object.Equals(mbuchungsart, Nothing)
        End Function
        Public Overridable Function ShouldSerializebetrag() As Boolean
            Return Not Object.Equals(mbetrag, Nothing)
        End Function
        Public Overridable Function ShouldSerializezinsmethode() As Boolean
            Return Not Object.Equals(mzinsmethode, Nothing)
        End Function

#End Region

#Region "Constructors"

        Public Sub New()

        End Sub

#End Region


#Region "Serialize/Deserialize"

        ''' <summary>
        ''' Writes the XML into a MemoryStream using default XmlWriterSettings, then decodes those
        ''' bytes back into a string.
        ''' </summary>
        Public Overridable Function Serialize() As String
            Dim sr As StreamReader = Nothing
            Dim ms As MemoryStream = Nothing
            Try
                ms = New MemoryStream()
                Dim xtw As XmlWriter
                Dim xws As XmlWriterSettings = New XmlWriterSettings()
                xtw = XmlWriter.Create(ms, xws)
                Serializer.Serialize(xtw, Me)
                ' Rewinding is required because serializing leaves the stream positioned at its
                ' end. Without the Seek, ReadToEnd would return an empty string.
                ms.Seek(0, SeekOrigin.Begin)
                sr = New StreamReader(ms)
                Return sr.ReadToEnd
            Finally
                If (Not (sr) Is Nothing) Then
                    ' Disposing the reader also closes the MemoryStream it wraps. Both disposals
                    ' sit in Finally so they also run when serialization throws.
                    sr.Dispose()
                End If
                If (Not (ms) Is Nothing) Then
                    ms.Dispose()
                End If
            End Try
        End Function

        ''' <summary>
        ''' This wrapper turns any exception from the plain Deserialize(String) into a False result
        ''' plus the caught exception.
        ''' </summary>
        Public Shared Function Deserialize(input As String,
                                       ByRef obj As TypeGVZForderungBuchung,
                                       ByRef exception As Exception) As Boolean
            exception = Nothing
            ' Clearing obj first guarantees the caller gets Nothing on failure, rather than
            ' whatever object it passed in.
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
        ''' Same as the three-argument form, but the exception is discarded, so the caller only
        ''' learns success or failure.
        ''' </summary>
        Public Shared Function Deserialize(input As String,
                                       ByRef obj As TypeGVZForderungBuchung) As Boolean
            Dim exception As Exception = Nothing
            Return Deserialize(input, obj, exception)
        End Function

        ''' <summary>
        ''' A Nothing input makes the StringReader constructor throw. Malformed XML, or a root
        ''' element that does not match this type, surfaces as an InvalidOperationException from
        ''' XmlSerializer.Deserialize.
        ''' </summary>
        Public Shared Function Deserialize(input As String) As TypeGVZForderungBuchung
            Dim str As StringReader = Nothing
            Try
                str = New StringReader(input)
                Return CType(Serializer.Deserialize(XmlReader.Create(str)), TypeGVZForderungBuchung)
            Finally
                If (Not (str) Is Nothing) Then
                    str.Dispose()
                End If
            End Try
        End Function

        ''' <summary>
        ''' Reads from the stream's current position. The stream is neither rewound nor disposed
        ''' here, so the caller positions it and closes it.
        ''' </summary>
        Public Shared Function Deserialize(s As Stream) As TypeGVZForderungBuchung
            Return CType(Serializer.Deserialize(s), TypeGVZForderungBuchung)
        End Function

        ''' <summary>
        ''' Wraps SaveToFile(String) so that I/O and serialization errors come back as False plus
        ''' the exception.
        ''' </summary>
        Public Overridable Function SaveToFile(fileName As String,
                                           ByRef exception As Exception) As Boolean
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
        ''' Serialize runs before the file is opened, so a serialization failure leaves an existing
        ''' file untouched. CreateText creates the file or overwrites it, writing UTF-8.
        ''' </summary>
        Public Overridable Sub SaveToFile(fileName As String)
            Dim sw As StreamWriter = Nothing
            Try
                Dim xmlString As String = Serialize()
                Dim xmlFile As FileInfo = New FileInfo(fileName)
                sw = xmlFile.CreateText()
                ' WriteLine appends a line break after the XML. The file is therefore one
                ' character sequence longer than the string Serialize returned.
                sw.WriteLine(xmlString)
                ' Close flushes the text to disk on the normal path. The Dispose in Finally covers
                ' the case where WriteLine throws.
                sw.Close()
            Finally
                If (Not (sw) Is Nothing) Then
                    sw.Dispose()
                End If
            End Try
        End Sub

        ''' <summary>
        ''' Try-style counterpart of LoadFromFile(String): obj is Nothing and the exception is
        ''' returned whenever reading or parsing fails.
        ''' </summary>
        Public Shared Function LoadFromFile(fileName As String,
                                        ByRef obj As TypeGVZForderungBuchung,
                                        ByRef exception As Exception) As Boolean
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


        Public Shared Function LoadFromFile(fileName As String,
                                        ByRef obj As TypeGVZForderungBuchung) As Boolean
            Dim exception As Exception = Nothing
            Return LoadFromFile(fileName, obj, exception)
        End Function

        ''' <summary>
        ''' FileMode.Open requires the file to exist, so a missing file throws before anything is
        ''' read. The whole file is read into a string and parsed by Deserialize(String).
        ''' </summary>
        Public Shared Function LoadFromFile(fileName As String) As TypeGVZForderungBuchung
            Dim fs As FileStream = Nothing
            Dim sr As StreamReader = Nothing
            Try
                fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                sr = New StreamReader(fs)
                Dim xmlString As String = sr.ReadToEnd()
                ' Both handles are closed before parsing, so the file is released even if
                ' Deserialize then throws. The Dispose calls in Finally cover failures during
                ' opening or reading.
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

#End Region
    End Class


    ''' <summary>
    ''' Named XML type holding three plain string elements. It has no ShouldSerialize methods, so a
    ''' string left at Nothing is omitted and an empty string is written as an empty element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),
     System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="Type.GDS.Herstellerinformation",
                                               [Namespace]:="http://www.xjustiz.de")>
    Public Class TypeGDSHerstellerinformation

#Region "items"

        Private mnameDesProdukts As String
        Private mherstellerDesProdukts As String
        Private mversion As String

#End Region

#Region "Constructors"

        Public Sub New()

        End Sub

#End Region

        ''' <summary>
        ''' Shared per class. It is separate from the other classes' serializers because each one is
        ''' created for its own type.
        ''' </summary>
        Private Shared sSerializer As XmlSerializer

        Public Property nameDesProdukts() As String
            Get
                Return mnameDesProdukts
            End Get
            Set(ByVal Value As String)
                mnameDesProdukts = Value
            End Set
        End Property

        Public Property herstellerDesProdukts() As String
            Get
                Return mherstellerDesProdukts
            End Get
            Set(ByVal Value As String)
                mherstellerDesProdukts = Value
            End Set
        End Property

        Public Property version() As String
            Get
                Return mversion
            End Get
            Set(ByVal Value As String)
                mversion = Value
            End Set
        End Property

        ''' <summary>
        ''' Lazily built on first use, in the same way as in TypeGVZForderungBuchung.
        ''' </summary>
        Private Shared ReadOnly Property Serializer() As XmlSerializer
            Get
                If (sSerializer Is Nothing) Then
                    sSerializer = New XmlSerializerFactory().CreateSerializer(
                                      GetType(TypeGDSHerstellerinformation)) '[TypeGDSHerstellerinformation]
                End If
                Return sSerializer
            End Get
        End Property


#Region "Serialize/Deserialize"

        ''' <summary>
        ''' Produces the XML text of this object alone. The StreamReader decodes the UTF-8 bytes the
        ''' XmlWriter produced.
        ''' </summary>
        Public Overridable Function Serialize() As String
            Dim sr As StreamReader = Nothing
            Dim ms As MemoryStream = Nothing
            Try
                ms = New MemoryStream()
                Dim xtw As XmlWriter
                Dim xws As XmlWriterSettings = New XmlWriterSettings()
                xtw = XmlWriter.Create(ms, xws)
                Serializer.Serialize(xtw, Me)
                ' The stream has to go back to position 0 before it is read, or the returned
                ' string would be empty.
                ms.Seek(0, SeekOrigin.Begin)
                sr = New StreamReader(ms)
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
        ''' On failure obj stays Nothing and exception holds the error. On success exception stays
        ''' Nothing.
        ''' </summary>
        Public Shared Function Deserialize(input As String,
                                       ByRef obj As TypeGDSHerstellerinformation,
                                       ByRef exception As Exception) As Boolean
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

        Public Shared Function Deserialize(input As String,
                                       ByRef obj As TypeGDSHerstellerinformation) As Boolean
            Dim exception As Exception = Nothing
            Return Deserialize(input, obj, exception)
        End Function

        ''' <summary>
        ''' The string is wrapped in a StringReader and then an XmlReader, so any well-formed XML
        ''' text for this type can be passed in.
        ''' </summary>
        Public Shared Function Deserialize(input As String) As TypeGDSHerstellerinformation
            Dim str As StringReader = Nothing
            Try
                str = New StringReader(input)
                Return CType(Serializer.Deserialize(XmlReader.Create(str)), TypeGDSHerstellerinformation)
            Finally
                If (Not (str) Is Nothing) Then
                    str.Dispose()
                End If
            End Try
        End Function

        ''' <summary>
        ''' The caller keeps ownership of the stream and must set its position before calling.
        ''' </summary>
        Public Shared Function Deserialize(s As Stream) As TypeGDSHerstellerinformation
            Return CType(Serializer.Deserialize(s), TypeGDSHerstellerinformation)
        End Function

        Public Overridable Function SaveToFile(fileName As String,
                                           ByRef exception As Exception) As Boolean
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
        ''' Serializing happens before CreateText, so a failed serialization never truncates an
        ''' existing file.
        ''' </summary>
        Public Overridable Sub SaveToFile(fileName As String)
            Dim sw As StreamWriter = Nothing
            Try
                Dim xmlString As String = Serialize()
                Dim xmlFile As FileInfo = New FileInfo(fileName)
                sw = xmlFile.CreateText()
                sw.WriteLine(xmlString)
                sw.Close()
            Finally
                If (Not (sw) Is Nothing) Then
                    sw.Dispose()
                End If
            End Try
        End Sub

        Public Shared Function LoadFromFile(fileName As String,
                                        ByRef obj As TypeGDSHerstellerinformation,
                                        ByRef exception As Exception) As Boolean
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


        Public Shared Function LoadFromFile(fileName As String,
                                        ByRef obj As TypeGDSHerstellerinformation) As Boolean
            Dim exception As Exception = Nothing
            Return LoadFromFile(fileName, obj, exception)
        End Function

        ''' <summary>
        ''' A missing file or a locked file throws from the FileStream constructor. Content that
        ''' does not parse throws from Deserialize after the file has been closed.
        ''' </summary>
        Public Shared Function LoadFromFile(fileName As String) As TypeGDSHerstellerinformation
            Dim fs As FileStream = Nothing
            Dim sr As StreamReader = Nothing
            Try
                fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                sr = New StreamReader(fs)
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

#End Region
    End Class


    ''' <summary>
    ''' Named XML type. Its object-valued children are written when their objects exist. Its four
    ''' list-valued children are written only when the list has at least one item, with each item
    ''' emitted as a repeated element and no wrapper.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),
     System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="Type.GDS.Organisation",
                                               [Namespace]:="http://www.xjustiz.de")>
    Public Class TypeGDSOrganisation

#Region "items"

        Private mbezeichnung As TypeGDSOrganisationBezeichnung
        Private mkurzbezeichnung As String
        Private mauswahl_Rechtsform As TypeGDSOrganisationAuswahl_Rechtsform
        ''' <summary>
        ''' Lists start as Nothing and are created on first read by their property getters, so
        ''' callers can call Add without checking for Nothing.
        ''' </summary>
        Private msitz As System.Collections.Generic.List(Of TypeGDSOrganisationSitz)
        Private mregistereintragung As TypeGDSOrganisationRegistereintragung
        Private manschrift As System.Collections.Generic.List(Of TypeGDSAnschrift)
        Private manschriftgerichtsfach As TypeGDSAnschriftGerichtsfach
        Private mtelekommunikation As System.Collections.Generic.List(Of TypeGDSTelekommunikation)
        Private mbankverbindung As System.Collections.Generic.List(Of TypeGDSBankverbindung)

#End Region

        Private Shared sSerializer As XmlSerializer

#Region "ShouldSerialize"
        ''' <summary>
        ''' The check reads through the property, and the getter creates an empty list when the
        ''' field is Nothing, so the Nothing test always passes and the result depends on Count.
        ''' Example: a new object gives Count 0, so no sitz element. After one Add, Count is 1, so
        ''' one sitz element.
        ''' </summary>
        Public Overridable Function ShouldSerializesitz() As Boolean
            Return sitz IsNot Nothing And sitz.Count > 0
        End Function
        ''' <summary>
        ''' Same rule as for sitz. Calling this method allocates an empty anschrift list as a side
        ''' effect, if none existed.
        ''' </summary>
        Public Overridable Function ShouldSerializeanschrift() As Boolean
            Return anschrift IsNot Nothing And anschrift.Count > 0
        End Function
        Public Overridable Function ShouldSerializetelekommunikation() As Boolean
            Return telekommunikation IsNot Nothing And telekommunikation.Count > 0
        End Function
        Public Overridable Function ShouldSerializebankverbindung() As Boolean
            Return bankverbindung IsNot Nothing And bankverbindung.Count > 0
        End Function
        ''' <summary>
        ''' These checks use the fields, so only objects that have been assigned, or created by a
        ''' getter read, are written.
        ''' </summary>
        Public Overridable Function ShouldSerializebezeichnung() As Boolean
            Return Not Object.Equals(mbezeichnung, Nothing)
        End Function
        Public Overridable Function ShouldSerializeauswahl_Rechtsform() As Boolean
            Return Not Object.Equals(mauswahl_Rechtsform, Nothing)
        End Function
        Public Overridable Function ShouldSerializeregistereintragung() As Boolean
            Return Not Object.Equals(mregistereintragung, Nothing)
        End Function
        Public Overridable Function ShouldSerializeanschriftgerichtsfach() As Boolean
            Return Not Object.Equals(manschriftgerichtsfach, Nothing)
        End Function
#End Region

#Region "Constructors"

        Public Sub New()

        End Sub

#End Region


#Region "Serialize/Deserialize"

        ''' <summary>
        ''' The serializer for this type covers the whole tree. Nested organisation parts and list
        ''' items are written as child elements within the same call.
        ''' </summary>
        Public Overridable Function Serialize() As String
            Dim sr As StreamReader = Nothing
            Dim ms As MemoryStream = Nothing
            Try
                ms = New MemoryStream()
                Dim xtw As XmlWriter
                Dim xws As XmlWriterSettings = New XmlWriterSettings()
                ' XmlWriter.Create with default settings produces UTF-8 with an XML declaration,
                ' which is what the returned string contains.
                xtw = XmlWriter.Create(ms, xws)
                Serializer.Serialize(xtw, Me)
                ms.Seek(0, SeekOrigin.Begin)
                sr = New StreamReader(ms)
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
        ''' Swallows every exception type, including I/O and cast errors, and reports them through
        ''' the ByRef exception.
        ''' </summary>
        Public Shared Function Deserialize(input As String,
                                       ByRef obj As TypeGDSOrganisation,
                                       ByRef exception As Exception) As Boolean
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

        Public Shared Function Deserialize(input As String,
                                       ByRef obj As TypeGDSOrganisation) As Boolean
            Dim exception As Exception = Nothing
            Return Deserialize(input, obj, exception)
        End Function

        ''' <summary>
        ''' Returns a fully built TypeGDSOrganisation, including its lists, when the XML matches
        ''' this type's layout.
        ''' </summary>
        Public Shared Function Deserialize(input As String) As TypeGDSOrganisation
            Dim str As StringReader = Nothing
            Try
                str = New StringReader(input)
                Return CType(Serializer.Deserialize(XmlReader.Create(str)), TypeGDSOrganisation)
            Finally
                If (Not (str) Is Nothing) Then
                    str.Dispose()
                End If
            End Try
        End Function

        Public Shared Function Deserialize(s As Stream) As TypeGDSOrganisation
            Return CType(Serializer.Deserialize(s), TypeGDSOrganisation)
        End Function

        Public Overridable Function SaveToFile(fileName As String,
                                           ByRef exception As Exception) As Boolean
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
        ''' Overwrites fileName whenever it already exists; there is no append mode.
        ''' </summary>
        Public Overridable Sub SaveToFile(fileName As String)
            Dim sw As StreamWriter = Nothing
            Try
                Dim xmlString As String = Serialize()
                Dim xmlFile As FileInfo = New FileInfo(fileName)
                sw = xmlFile.CreateText()
                sw.WriteLine(xmlString)
                sw.Close()
            Finally
                If (Not (sw) Is Nothing) Then
                    sw.Dispose()
                End If
            End Try
        End Sub

        Public Shared Function LoadFromFile(fileName As String,
                                        ByRef obj As TypeGDSOrganisation,
                                        ByRef exception As Exception) As Boolean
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


        Public Shared Function LoadFromFile(fileName As String,
                                        ByRef obj As TypeGDSOrganisation) As Boolean
            Dim exception As Exception = Nothing
            Return LoadFromFile(fileName, obj, exception)
        End Function

        ''' <summary>
        ''' Reads the entire file into memory before parsing. Large files are therefore held twice:
        ''' once as bytes being read and once as the string.
        ''' </summary>
        Public Shared Function LoadFromFile(fileName As String) As TypeGDSOrganisation
            Dim fs As FileStream = Nothing
            Dim sr As StreamReader = Nothing
            Try
                fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                sr = New StreamReader(fs)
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

#End Region

#Region "Properties"

        ''' <summary>
        ''' Created on first read. Because ShouldSerializebezeichnung tests the field, reading this
        ''' property causes a bezeichnung element to be written.
        ''' </summary>
        Public Property bezeichnung() As TypeGDSOrganisationBezeichnung
            Get
                If (mbezeichnung Is Nothing) Then
                    mbezeichnung = New TypeGDSOrganisationBezeichnung()
                End If
                Return mbezeichnung
            End Get
            Set
                mbezeichnung = Value
            End Set
        End Property

        ''' <summary>
        ''' Plain string with no lazy default. Nothing means the element is left out.
        ''' </summary>
        Public Property kurzbezeichnung() As String
            Get
                Return mkurzbezeichnung
            End Get
            Set
                mkurzbezeichnung = Value
            End Set
        End Property

        Public Property auswahl_Rechtsform() As TypeGDSOrganisationAuswahl_Rechtsform
            Get
                If (mauswahl_Rechtsform Is Nothing) Then
                    mauswahl_Rechtsform = New TypeGDSOrganisationAuswahl_Rechtsform()
                End If
                Return mauswahl_Rechtsform
            End Get
            Set
                mauswahl_Rechtsform = Value
            End Set
        End Property

        ''' <summary>
        ''' XmlElement on a List property writes each item as its own sitz element directly inside
        ''' the organisation element, with no enclosing list element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("sitz")>
        Public Property sitz() As System.Collections.Generic.List(Of TypeGDSOrganisationSitz)
            Get
                If (msitz Is Nothing) Then
                    msitz = New System.Collections.Generic.List(Of TypeGDSOrganisationSitz)()
                End If
                Return msitz
            End Get
            Set
                ' Assigning Nothing is allowed; the next read replaces it with an empty list.
                msitz = Value
            End Set
        End Property

        Public Property registereintragung() As TypeGDSOrganisationRegistereintragung
            Get
                If (mregistereintragung Is Nothing) Then
                    mregistereintragung = New TypeGDSOrganisationRegistereintragung()
                End If
                Return mregistereintragung
            End Get
            Set
                mregistereintragung = Value
            End Set
        End Property

        ''' <summary>
        ''' Each TypeGDSAnschrift in the list becomes a separate anschrift element, in list order.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("anschrift")>
        Public Property anschrift() As System.Collections.Generic.List(Of TypeGDSAnschrift)
            Get
                If (manschrift Is Nothing) Then
                    manschrift = New System.Collections.Generic.List(Of TypeGDSAnschrift)()
                End If
                Return manschrift
            End Get
            Set
                manschrift = Value
            End Set
        End Property

        ''' <summary>
        ''' The XML element name contains a dot and so differs from the property name. Renaming the
        ''' property does not change the XML, but changing this attribute does.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("anschrift.gerichtsfach")>
        Public Property anschriftgerichtsfach() As TypeGDSAnschriftGerichtsfach
            Get
                If (manschriftgerichtsfach Is Nothing) Then
                    manschriftgerichtsfach = New TypeGDSAnschriftGerichtsfach()
                End If
                Return manschriftgerichtsfach
            End Get
            Set
                manschriftgerichtsfach = Value
            End Set
        End Property

        ''' <summary>
        ''' Same repeated-element layout as anschrift. The element is written only when the list has
        ''' items, via ShouldSerializetelekommunikation.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("telekommunikation")>
        Public Property telekommunikation() As System.Collections.Generic.List(Of TypeGDSTelekommunikation)
            Get
                If (mtelekommunikation Is Nothing) Then
                    mtelekommunikation = New System.Collections.Generic.List(Of TypeGDSTelekommunikation)()
                End If
                Return mtelekommunikation
            End Get
            Set
                mtelekommunikation = Value
            End Set
        End Property

        ''' <summary>
        ''' Each TypeGDSBankverbindung item is written as a separate bankverbindung element; an
        ''' empty list produces none.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("bankverbindung")>
        Public Property bankverbindung() As System.Collections.Generic.List(Of TypeGDSBankverbindung)
            Get
                If (mbankverbindung Is Nothing) Then
                    mbankverbindung = New System.Collections.Generic.List(Of TypeGDSBankverbindung)()
                End If
                Return mbankverbindung
            End Get
            Set
                mbankverbindung = Value
            End Set
        End Property

        ''' <summary>
        ''' Built on the first call of any Serialize or Deserialize method of this class, then
        ''' reused.
        ''' </summary>
        Private Shared ReadOnly Property Serializer() As XmlSerializer
            Get
                If (sSerializer Is Nothing) Then
                    sSerializer = New XmlSerializerFactory().CreateSerializer(
                                      GetType(TypeGDSOrganisation)) '[TypeGDSOrganisation]
                End If
                Return sSerializer
            End Get
        End Property

#End Region
    End Class


    ''' <summary>
    ''' Anonymous XML type holding the current name as a single string and earlier names as a
    ''' repeatable string element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),
     System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True,
                                               [Namespace]:="http://www.xjustiz.de")>
    Public Class TypeGDSOrganisationBezeichnung

#Region "items"

        Private mbezeichnungaktuell As String
        ''' <summary>
        ''' Stays Nothing until the bezeichnungalt getter runs, which replaces it with an empty
        ''' list.
        ''' </summary>
        Private mbezeichnungalt As System.Collections.Generic.List(Of String)

#End Region

        Private Shared sSerializer As XmlSerializer

#Region "ShouldSerialize"
        ''' <summary>
        ''' The Nothing test always passes because the getter creates the list. Example: a list
        ''' holding "A" and "B" is written as two bezeichnung.alt elements, while an empty list
        ''' writes none.
        ''' </summary>
        Public Overridable Function ShouldSerializebezeichnungalt() As Boolean
            Return bezeichnungalt IsNot Nothing And bezeichnungalt.Count > 0
        End Function
#End Region

#Region "Constructors"

        Public Sub New()

        End Sub

#End Region


#Region "Serialize/Deserialize"

        ''' <summary>
        ''' Used when this object is serialized on its own. When it is part of a
        ''' TypeGDSOrganisation, the parent's serializer writes it instead.
        ''' </summary>
        Public Overridable Function Serialize() As String
            Dim sr As StreamReader = Nothing
            Dim ms As MemoryStream = Nothing
            Try
                ms = New MemoryStream()
                Dim xtw As XmlWriter
                Dim xws As XmlWriterSettings = New XmlWriterSettings()
                xtw = XmlWriter.Create(ms, xws)
                Serializer.Serialize(xtw, Me)
                ms.Seek(0, SeekOrigin.Begin)
                sr = New StreamReader(ms)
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

        Public Shared Function Deserialize(input As String,
                                       ByRef obj As TypeGDSOrganisationBezeichnung,
                                       ByRef exception As Exception) As Boolean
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

        Public Shared Function Deserialize(input As String,
                                       ByRef obj As TypeGDSOrganisationBezeichnung) As Boolean
            Dim exception As Exception = Nothing
            Return Deserialize(input, obj, exception)
        End Function

        ''' <summary>
        ''' Expects XML whose root matches this type. Otherwise XmlSerializer throws, which the
        ''' Try-style overloads turn into False.
        ''' </summary>
        Public Shared Function Deserialize(input As String) As TypeGDSOrganisationBezeichnung
            Dim str As StringReader = Nothing
            Try
                str = New StringReader(input)
                Return CType(Serializer.Deserialize(XmlReader.Create(str)), TypeGDSOrganisationBezeichnung)
            Finally
                If (Not (str) Is Nothing) Then
                    str.Dispose()
                End If
            End Try
        End Function

        Public Shared Function Deserialize(s As Stream) As TypeGDSOrganisationBezeichnung
            Return CType(Serializer.Deserialize(s), TypeGDSOrganisationBezeichnung)
        End Function

        Public Overridable Function SaveToFile(fileName As String,
                                           ByRef exception As Exception) As Boolean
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
        ''' Serializes first and then creates or overwrites the file, adding a trailing line break.
        ''' </summary>
        Public Overridable Sub SaveToFile(fileName As String)
            Dim sw As StreamWriter = Nothing
            Try
                Dim xmlString As String = Serialize()
                Dim xmlFile As FileInfo = New FileInfo(fileName)
                sw = xmlFile.CreateText()
                sw.WriteLine(xmlString)
                sw.Close()
            Finally
                If (Not (sw) Is Nothing) Then
                    sw.Dispose()
                End If
            End Try
        End Sub

        Public Shared Function LoadFromFile(fileName As String,
                                        ByRef obj As TypeGDSOrganisationBezeichnung,
                                        ByRef exception As Exception) As Boolean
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


        Public Shared Function LoadFromFile(fileName As String,
                                        ByRef obj As TypeGDSOrganisationBezeichnung) As Boolean
            Dim exception As Exception = Nothing
            Return LoadFromFile(fileName, obj, exception)
        End Function

        ''' <summary>
        ''' Reads and closes the file before parsing, so a parse failure does not keep the file
        ''' open.
        ''' </summary>
        Public Shared Function LoadFromFile(fileName As String) As TypeGDSOrganisationBezeichnung
            Dim fs As FileStream = Nothing
            Dim sr As StreamReader = Nothing
            Try
                fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                sr = New StreamReader(fs)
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

#End Region

#Region "Properties"

        ''' <summary>
        ''' The element name uses a dot that the property name lacks. A Nothing value leaves the
        ''' element out.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("bezeichnung.aktuell")>
        Public Property bezeichnungaktuell() As String
            Get
                Return mbezeichnungaktuell
            End Get
            Set
                mbezeichnungaktuell = Value
            End Set
        End Property

        ''' <summary>
        ''' Each string in the list becomes its own bezeichnung.alt element, in list order.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("bezeichnung.alt")>
        Public Property bezeichnungalt() As System.Collections.Generic.List(Of String)
            Get
                If (mbezeichnungalt Is Nothing) Then
                    mbezeichnungalt = New System.Collections.Generic.List(Of String)()
                End If
                Return mbezeichnungalt
            End Get
            Set
                mbezeichnungalt = Value
            End Set
        End Property

        ''' <summary>
        ''' Created once for this class on first use and shared by all of its instances.
        ''' </summary>
        Private Shared ReadOnly Property Serializer() As XmlSerializer
            Get
                If (sSerializer Is Nothing) Then
                    sSerializer = New XmlSerializerFactory().CreateSerializer(
                                      GetType(TypeGDSOrganisationBezeichnung)) '[TypeGDSOrganisationBezeichnung]
                End If
                Return sSerializer
            End Get
        End Property

#End Region
    End Class

End Namespace
