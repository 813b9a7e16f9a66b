Imports System
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization


<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Type.GDS.Dokument", [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeGDSDokument
    
    ''' <summary>
    ''' A DateTime can never be Nothing, so these three flags record whether each date property was
    ''' ever assigned. They start False, and nothing in this class sets them back to False.
    ''' </summary>
    Private _shouldSerializeerstellungszeitpunkt As Boolean
    
    Private _shouldSerializedatumDesSchreibens As Boolean
    
    Private _shouldSerializeposteingangsdatum As Boolean
    
    Private midentifikation As TypeGDSXdomeaIdentifikationObjektType
    
    Private mvertraulichkeitsstufe As CodeGDSVertraulichkeitsstufeTyp3
    
    Private mfremdesGeschaeftszeichen As String
    
    Private mposteingangsdatum As System.DateTime
    
    Private mdatumDesSchreibens As System.DateTime
    
    Private manwendungsspezifischeErweiterung() As TypeGDSXdomeaAnwendungsspezifischeErweiterungType
    
    Private mxjustizfachspezifischeDaten As TypeGDSDokumentXjustizfachspezifischeDaten
    
    Private mjustizinterneDaten As TypeGDSDokumentJustizinterneDaten
    
    Private merstellungszeitpunkt As System.DateTime
    
    Public Property identifikation() As TypeGDSXdomeaIdentifikationObjektType
        Get
            Return Me.midentifikation
        End Get
        Set
            Me.midentifikation = value
        End Set
    End Property
    
    Public Property vertraulichkeitsstufe() As CodeGDSVertraulichkeitsstufeTyp3
        Get
            Return Me.mvertraulichkeitsstufe
        End Get
        Set
            Me.mvertraulichkeitsstufe = value
        End Set
    End Property
    
    Public Property fremdesGeschaeftszeichen() As String
        Get
            Return Me.mfremdesGeschaeftszeichen
        End Get
        Set
            Me.mfremdesGeschaeftszeichen = value
        End Set
    End Property
    
    ''' <summary>
    ''' Any assignment marks the date for output, even DateTime.MinValue. The serializer also goes
    ''' through this setter when it reads the element, so a loaded date is written again on the next
    ''' Serialize.
    ''' </summary>
    Public Property posteingangsdatum() As System.DateTime
        Get
            Return Me.mposteingangsdatum
        End Get
        Set
            Me.mposteingangsdatum = value
            Me._shouldSerializeposteingangsdatum = true
        End Set
    End Property
    
    ''' <summary>
    ''' DataType date writes only the calendar part as yyyy-MM-dd. A value with a time of day comes
    ''' back from a round trip with its time at midnight.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property datumDesSchreibens() As System.DateTime
        Get
            Return Me.mdatumDesSchreibens
        End Get
        Set
            Me.mdatumDesSchreibens = value
            Me._shouldSerializedatumDesSchreibens = true
        End Set
    End Property
    
    ''' <summary>
    ''' Each array item becomes its own anwendungsspezifischeErweiterung element directly inside the
    ''' document element, with no wrapping element around the group. An array that is Nothing or has
    ''' no items writes nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("anwendungsspezifischeErweiterung")>  _
    Public Property anwendungsspezifischeErweiterung() As TypeGDSXdomeaAnwendungsspezifischeErweiterungType()
        Get
            Return Me.manwendungsspezifischeErweiterung
        End Get
        Set
            Me.manwendungsspezifischeErweiterung = value
        End Set
    End Property
    
    ''' <summary>
    ''' The XML element name contains a dot, which a VB identifier cannot, so the name is given here
    ''' explicitly.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("xjustiz.fachspezifischeDaten")>  _
    Public Property xjustizfachspezifischeDaten() As TypeGDSDokumentXjustizfachspezifischeDaten
        Get
            Return Me.mxjustizfachspezifischeDaten
        End Get
        Set
            Me.mxjustizfachspezifischeDaten = value
        End Set
    End Property
    
    Public Property justizinterneDaten() As TypeGDSDokumentJustizinterneDaten
        Get
            Return Me.mjustizinterneDaten
        End Get
        Set
            Me.mjustizinterneDaten = value
        End Set
    End Property
    
    ''' <summary>
    ''' No DataType is set, so unlike datumDesSchreibens this value is written as a full date and
    ''' time.
    ''' </summary>
    Public Property erstellungszeitpunkt() As System.DateTime
        Get
            Return Me.merstellungszeitpunkt
        End Get
        Set
            Me.merstellungszeitpunkt = value
            Me._shouldSerializeerstellungszeitpunkt = true
        End Set
    End Property
    
    ''' <summary>
    ''' Shared cache for the class's serializer, filled by SerializerXml on first access.
    ''' </summary>
    Private Shared _serializerXml As  _
    System.Xml.Serialization.XmlSerializer
    
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            ' The serializer is built once, because creating an XmlSerializer is costly, and later
            ' reads return the same instance.
            If (TypeGDSDokument._serializerXml Is Nothing) Then
                TypeGDSDokument._serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(TypeGDSDokument))
            End If
            Return TypeGDSDokument._serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Example: a new instance with only posteingangsdatum assigned writes that element and omits
    ''' datumDesSchreibens and erstellungszeitpunkt, even though all three hold DateTime.MinValue.
    ''' </summary>
    Public Overridable Function ShouldSerializeposteingangsdatum() As Boolean
        Return (Me._shouldSerializeposteingangsdatum = true)
    End Function
    
    Public Overridable Function ShouldSerializedatumDesSchreibens() As Boolean
        Return (Me._shouldSerializedatumDesSchreibens = true)
    End Function
    
    Public Overridable Function ShouldSerializeerstellungszeitpunkt() As Boolean
        Return (Me._shouldSerializeerstellungszeitpunkt = true)
    End Function
    
    ''' <summary>
    ''' Object.Equals with Nothing is True only when the property is Nothing, so the element is left
    ''' out exactly in that case.
    ''' </summary>
    Public Overridable Function ShouldSerializeidentifikation() As Boolean
        Return Not (Object.Equals(Me.identifikation, Nothing))
    End Function
    
    Public Overridable Function ShouldSerializevertraulichkeitsstufe() As Boolean
        Return Not (Object.Equals(Me.vertraulichkeitsstufe, Nothing))
    End Function
    
    Public Overridable Function ShouldSerializexjustizfachspezifischeDaten() As Boolean
        Return Not (Object.Equals(Me.xjustizfachspezifischeDaten, Nothing))
    End Function
    
    Public Overridable Function ShouldSerializejustizinterneDaten() As Boolean
        Return Not (Object.Equals(Me.justizinterneDaten, Nothing))
    End Function
    
    ''' <summary>
    ''' Both Nothing and an empty string omit the element, so an empty value comes back from a round
    ''' trip as Nothing.
    ''' </summary>
    Public Overridable Function ShouldSerializefremdesGeschaeftszeichen() As Boolean
        Return Not (String.IsNullOrEmpty(Me.fremdesGeschaeftszeichen))
    End Function
    
    Public Overridable Function Serialize() As String
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Dim result As String
        Try
            ms = New MemoryStream()
            Dim xws As XmlWriterSettings = New XmlWriterSettings()
            xws.Indent = true
            xws.IndentChars = "  "
            xws.NewLineOnAttributes = true
            ' These writer settings fix the layout of the returned text: two-space indentation and
            ' each attribute on its own line.
            Dim xw As XmlWriter = XmlWriter.Create(ms, xws)
            TypeGDSDokument.SerializerXml.Serialize(xw, Me)
            ' Rewinds to the start so the reader sees the XML just written, not the empty tail of
            ' the stream.
            ms.Seek(0,SeekOrigin.Begin)
            sr = New StreamReader(ms)
            result = sr.ReadToEnd()
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
            If (Not (ms) Is Nothing) Then
                ms.Dispose
            End If
        End Try
        Return result
    End Function
    
    ''' <summary>
    ''' Never throws. Both ByRef arguments are reset first, so a failed parse leaves obj as Nothing,
    ''' exception as the cause and returns False.
    ''' </summary>
    Overloads Public Shared Function Deserialize(ByVal input As String, byRef obj As TypeGDSDokument, byRef exception As  _
            Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = TypeGDSDokument.Deserialize(input)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Same as the three-argument form except the exception is thrown away, leaving only the
    ''' Boolean result.
    ''' </summary>
    Overloads Public Shared Function Deserialize(ByVal input As String, byRef obj As TypeGDSDokument) As Boolean
        Dim exception As Exception = Nothing
        Return TypeGDSDokument.Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Throws on Nothing input or XML the serializer rejects for this type; the overloads above
    ''' turn that into a False result.
    ''' </summary>
    Overloads Public Shared Function Deserialize(ByVal input As String) As TypeGDSDokument
        Dim sr As StringReader = Nothing
        Dim result As TypeGDSDokument
        Try
            sr = New StringReader(input)
            result = CType(TypeGDSDokument.SerializerXml.Deserialize(XmlReader.Create(sr)),TypeGDSDokument)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
        Return result
    End Function
    
    ''' <summary>
    ''' The stream is read from its current position, and the caller stays responsible for
    ''' positioning and disposing it.
    ''' </summary>
    Overloads Public Shared Function Deserialize(ByVal s As Stream) As TypeGDSDokument
        Return CType(TypeGDSDokument.SerializerXml.Deserialize(s),TypeGDSDokument)
    End Function
    
    ''' <summary>
    ''' Because SaveToFile is Overridable, the call below reaches a derived class's override of the
    ''' one-argument form if there is one.
    ''' </summary>
    Overloads Public Overridable Function SaveToFile(ByVal fileName As String, byRef exception As  _
            Exception) As Boolean
        exception = Nothing
        Try
            Me.SaveToFile(fileName)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Creates the file or truncates an existing one, and writes the XML followed by a line break.
    ''' </summary>
    Overloads Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            Dim data As String = Me.Serialize()
            Dim info As FileInfo = New FileInfo(fileName)
            sw = info.CreateText
            sw.WriteLine(data)
            sw.Close
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose
            End If
        End Try
    End Sub
    
    Overloads Public Shared Function LoadFromFile(ByVal fileName As String, byRef obj As TypeGDSDokument, byRef exception As  _
            Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = TypeGDSDokument.LoadFromFile(fileName)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Overloads Public Shared Function LoadFromFile(ByVal fileName As String, byRef obj As TypeGDSDokument) As Boolean
        Dim exception As Exception = Nothing
        Return TypeGDSDokument.LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' The file must exist. Its whole text is read and the streams are closed before parsing
    ''' begins, and the Finally block disposes them if reading throws first.
    ''' </summary>
    Overloads Public Shared Function LoadFromFile(ByVal fileName As String) As TypeGDSDokument
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Dim result As TypeGDSDokument
        Try
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            result = TypeGDSDokument.Deserialize(xmlString)
        Finally
            If (Not (fs) Is Nothing) Then
                fs.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
        Return result
    End Function
End Class
