' Holds an XJustiz message header and converts it to and from XML text with the standard
' XmlSerializer. Each property maps to one XML element or attribute. Paired ShouldSerialize
' methods, which the serializer finds by name, decide for each member whether it is written, so
' Nothing references and empty strings are left out of the output. One serializer for the type is
' built on first use and shared by all serialization methods. Serialize produces indented text,
' SaveToFile writes that text to disk, and LoadFromFile reads a whole file and passes the text to
' Deserialize. Each throwing method has Boolean wrappers that return the caught exception through
' a ByRef argument.
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

''' <summary>
''' Daten zur Identifizierung der Nachricht
''' </summary>
<Serializable> _
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute([TypeName]:="Type.GDS.Nachrichtenkopf", [Namespace]:="http://www.xjustiz.de")> _
Public Class TypeGDSNachrichtenkopf

    ''' <summary>
    ''' Records whether erstellungszeitpunkt was ever assigned. A Date can't be Nothing, so the
    ''' field alone can't show that no value was set.
    ''' </summary>
    Private _shouldSerializeerstellungszeitpunkt As Boolean

    Private maktenzeichenabsender() As String

    Private maktenzeichenempfaenger() As String

    Private merstellungszeitpunkt As Date

    Private mauswahl_absender As TypeGDSNachrichtenkopfAuswahl_absender

    Private mauswahl_empfaenger As TypeGDSNachrichtenkopfAuswahl_empfaenger

    Private mroutingInformationAusSafeverzeichnisempfaenger As String

    Private meigeneNachrichtenID As String

    Private mfremdeNachrichtenID As String

    Private mnachrichtenuebergreifenderProzess As TypeGDSNachrichtenuebergreifenderProzess

    Private mereignis() As CodeGDSEreignisTyp3

    Private mherstellerinformation As TypeGDSHerstellerinformation

    Private msendungsprioritaet As CodeGDSSendungsprioritaetTyp3

    Private mvertraulichkeit As TypeGDSNachrichtenkopfVertraulichkeit

    ''' <summary>
    ''' Default attribute value, so a new header carries its version without any assignment.
    ''' ShouldSerializexjustizVersion drops the attribute only if a caller sets it to Nothing or "".
    ''' </summary>
    Private mxjustizVersion As String = "3.5.1"

    ''' <summary>
    ''' Shared cache for the serializer, filled by SerializerXml on first access.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer

    ''' <summary>
    ''' A dotted XML name can't be a VB identifier, so the attribute supplies it. Each array entry
    ''' is written as its own repeated element, and a Nothing array writes none.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("aktenzeichen.absender")> _
    Public Property aktenzeichenabsender() As String()
        Get
            Return Me.maktenzeichenabsender
        End Get
        Set
            Me.maktenzeichenabsender = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("aktenzeichen.empfaenger")> _
    Public Property aktenzeichenempfaenger() As String()
        Get
            Return Me.maktenzeichenempfaenger
        End Get
        Set
            Me.maktenzeichenempfaenger = value
        End Set
    End Property

    Public Property erstellungszeitpunkt() As Date
        Get
            Return Me.merstellungszeitpunkt
        End Get
        Set
            Me.merstellungszeitpunkt = value
            ' Any assignment turns the flag on, even the default Date. The serializer assigns
            ' through this setter when reading, so a loaded header that contained the element
            ' writes it out again.
            _shouldSerializeerstellungszeitpunkt = True
        End Set
    End Property

    Public Property auswahl_absender() As TypeGDSNachrichtenkopfAuswahl_absender
        Get
            Return Me.mauswahl_absender
        End Get
        Set
            Me.mauswahl_absender = value
        End Set
    End Property

    Public Property auswahl_empfaenger() As TypeGDSNachrichtenkopfAuswahl_empfaenger
        Get
            Return Me.mauswahl_empfaenger
        End Get
        Set
            Me.mauswahl_empfaenger = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("routingInformationAusSafeverzeichnis.empfaenger")> _
    Public Property routingInformationAusSafeverzeichnisempfaenger() As String
        Get
            Return Me.mroutingInformationAusSafeverzeichnisempfaenger
        End Get
        Set
            Me.mroutingInformationAusSafeverzeichnisempfaenger = value
        End Set
    End Property

    Public Property eigeneNachrichtenID() As String
        Get
            Return Me.meigeneNachrichtenID
        End Get
        Set
            Me.meigeneNachrichtenID = value
        End Set
    End Property

    Public Property fremdeNachrichtenID() As String
        Get
            Return Me.mfremdeNachrichtenID
        End Get
        Set
            Me.mfremdeNachrichtenID = value
        End Set
    End Property

    Public Property nachrichtenuebergreifenderProzess() As TypeGDSNachrichtenuebergreifenderProzess
        Get
            Return Me.mnachrichtenuebergreifenderProzess
        End Get
        Set
            Me.mnachrichtenuebergreifenderProzess = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("ereignis")> _
    Public Property ereignis() As CodeGDSEreignisTyp3()
        Get
            Return Me.mereignis
        End Get
        Set
            Me.mereignis = value
        End Set
    End Property

    Public Property herstellerinformation() As TypeGDSHerstellerinformation
        Get
            Return Me.mherstellerinformation
        End Get
        Set
            Me.mherstellerinformation = value
        End Set
    End Property

    Public Property sendungsprioritaet() As CodeGDSSendungsprioritaetTyp3
        Get
            Return Me.msendungsprioritaet
        End Get
        Set
            Me.msendungsprioritaet = value
        End Set
    End Property

    Public Property vertraulichkeit() As TypeGDSNachrichtenkopfVertraulichkeit
        Get
            Return Me.mvertraulichkeit
        End Get
        Set
            Me.mvertraulichkeit = value
        End Set
    End Property

    ''' <summary>
    ''' Written as an attribute on the header element rather than as a child element.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property xjustizVersion() As String
        Get
            Return Me.mxjustizVersion
        End Get
        Set
            Me.mxjustizVersion = value
        End Set
    End Property

    ''' <summary>
    ''' The serializer asks this before writing erstellungszeitpunkt. It returns the setter's flag,
    ''' so a header whose time was never set leaves the element out instead of writing the Date
    ''' default of 1 January in year 1.
    ''' </summary>
    Public Overridable Function ShouldSerializeerstellungszeitpunkt() As Boolean
        Return _shouldSerializeerstellungszeitpunkt
    End Function

    ''' <summary>
    ''' Reference members are written only when set. Object.Equals with Nothing is True for a
    ''' Nothing reference, so the negation means the member is present.
    ''' </summary>
    Public Overridable Function ShouldSerializeauswahl_absender() As Boolean
        Return Not Object.Equals(Me.mauswahl_absender, Nothing)
    End Function

    Public Overridable Function ShouldSerializeauswahl_empfaenger() As Boolean
        Return Not Object.Equals(Me.mauswahl_empfaenger, Nothing)
    End Function

    Public Overridable Function ShouldSerializenachrichtenuebergreifenderProzess() As Boolean
        Return Not Object.Equals(Me.mnachrichtenuebergreifenderProzess, Nothing)
    End Function

    Public Overridable Function ShouldSerializeherstellerinformation() As Boolean
        Return Not Object.Equals(Me.mherstellerinformation, Nothing)
    End Function

    Public Overridable Function ShouldSerializesendungsprioritaet() As Boolean
        Return Not Object.Equals(Me.msendungsprioritaet, Nothing)
    End Function

    Public Overridable Function ShouldSerializevertraulichkeit() As Boolean
        Return Not Object.Equals(Me.mvertraulichkeit, Nothing)
    End Function

    ''' <summary>
    ''' String members are checked through their getters with String.IsNullOrEmpty, so both Nothing
    ''' and "" suppress the element. An ID set to "" is therefore not written, and after a round
    ''' trip it comes back as Nothing.
    ''' </summary>
    Public Overridable Function ShouldSerializeroutingInformationAusSafeverzeichnisempfaenger() As Boolean
        Return Not String.IsNullOrEmpty(Me.routingInformationAusSafeverzeichnisempfaenger)
    End Function

    Public Overridable Function ShouldSerializeeigeneNachrichtenID() As Boolean
        Return Not String.IsNullOrEmpty(Me.eigeneNachrichtenID)
    End Function

    Public Overridable Function ShouldSerializefremdeNachrichtenID() As Boolean
        Return Not String.IsNullOrEmpty(Me.fremdeNachrichtenID)
    End Function

    Public Overridable Function ShouldSerializexjustizVersion() As Boolean
        Return Not String.IsNullOrEmpty(Me.xjustizVersion)
    End Function

    ''' <summary>
    ''' Creates the serializer through XmlSerializerFactory on the first call and returns the same
    ''' instance afterwards. Serialize and Deserialize, and through them SaveToFile and
    ''' LoadFromFile, all use it.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = (New XmlSerializerFactory).CreateSerializer(GetType(TypeGDSNachrichtenkopf))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Writes the whole header into a MemoryStream and reads it back as a string. Nothing is
    ''' written to disk here.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim str As String = Nothing
        Dim Sr As StreamReader = Nothing
        Dim Ms As MemoryStream = Nothing
        Try
            Ms = New MemoryStream
            ' Indents with two spaces and puts each attribute on its own line, so the
            ' xjustizVersion attribute and the namespace declarations appear on separate lines.
            Dim Xws As XmlWriterSettings = New XmlWriterSettings()
            With Xws
                .Indent = True
                .IndentChars = ("  ")
                .NewLineOnAttributes = True
            End With
            Dim Xw As XmlWriter = XmlWriter.Create(Ms, Xws)
            SerializerXml.Serialize(Xw, Me)
            ' After writing, the stream is positioned at its end, so it is rewound before the
            ' StreamReader reads the text from the start.
            Ms.Seek(0, SeekOrigin.Begin)
            Sr = New StreamReader(Ms)
            str = Sr.ReadToEnd()
        Finally
            If Not Sr Is Nothing Then
                Sr.Dispose()
            End If
            If Not Ms Is Nothing Then
                Ms.Dispose()
            End If
        End Try
        Return str
    End Function

    ''' <summary>
    ''' Clears both ByRef outputs first. On failure obj is Nothing and exception holds whatever the
    ''' parse threw; on success exception stays Nothing.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSNachrichtenkopf, ByRef exception As System.Exception) As Boolean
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

    ''' <summary>
    ''' Works like the three-argument form, but the cause of a failure is dropped and only the False
    ''' result remains.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSNachrichtenkopf) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Parses the text through an XmlReader over a StringReader. A Nothing input throws when the
    ''' StringReader is built, and an empty or malformed document makes the serializer throw. The
    ''' Boolean overloads turn both cases into False.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As TypeGDSNachrichtenkopf
        Dim Sr As StringReader = Nothing
        Try
            Sr = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(Sr)), TypeGDSNachrichtenkopf)
        Finally
            If Not Sr Is Nothing Then
                Sr.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Reads directly from the caller's stream, starting at its current position, and does not
    ''' close it, so the caller still owns and disposes the stream.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As TypeGDSNachrichtenkopf
        Return CType(SerializerXml.Deserialize(s), TypeGDSNachrichtenkopf)
    End Function

    ''' <summary>
    ''' Wraps SaveToFile so that any serialization or I/O error is returned as False plus the
    ''' exception instead of being thrown.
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

    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim Sw As StreamWriter = Nothing
        Try
            ' The text is built before the file is opened, so a serialization failure leaves an
            ' existing file untouched.
            Dim str As String = Serialize
            Dim Fi As FileInfo = New FileInfo(fileName)
            ' CreateText creates the file or truncates an existing one. WriteLine adds a line
            ' break after the XML.
            Sw = Fi.CreateText
            Sw.WriteLine(str)
            Sw.Close()
        Finally
            If Not Sw Is Nothing Then
                Sw.Dispose()
            End If
        End Try
    End Sub

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSNachrichtenkopf, ByRef exception As System.Exception) As Boolean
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

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSNachrichtenkopf) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Reads the whole file into a string and parses it with Deserialize(String), so file input and
    ''' string input follow the same path.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeGDSNachrichtenkopf
        Dim Fs As FileStream = Nothing
        Dim Sr As StreamReader = Nothing
        Try
            ' FileMode.Open requires the file to exist, so a missing file throws here before
            ' anything is read.
            Fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            Sr = New StreamReader(Fs)
            Dim str As String = Sr.ReadToEnd()
            Sr.Close()
            Fs.Close()
            ' Both readers are closed before parsing starts. The disposals in Finally repeat that
            ' on the success path and do the cleanup when reading fails.
            Return Deserialize(str)
        Finally
            If Not Fs Is Nothing Then
                Fs.Dispose()
            End If
            If Not Sr Is Nothing Then
                Sr.Dispose()
            End If
        End Try
    End Function
End Class
