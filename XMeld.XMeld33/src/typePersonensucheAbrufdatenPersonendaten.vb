' Holds the person data of one search result and converts it to and from indented XML. Its name
' member reuses typeNameNatuerlichePersonMitNachweisOhnePflichtangaben, and many other members are
' arrays written as repeated elements. Object members are written only when not Nothing. Each
' Boolean and Date property also sets a private _shouldSerialize flag in its setter, and the
' Boolean fields start as True rather than False. Serialization uses one shared serializer built
' on first use. The file methods reuse Serialize and Deserialize, and the Boolean overloads return
' False plus the caught exception instead of throwing.
Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO

''' <summary>
''' Personendaten
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.Personensuche.Abrufdaten.Personendaten", [Namespace]:="http://www.osci.de/xmeld33")>  _
Public Class typePersonensucheAbrufdatenPersonendaten
    
    ''' <summary>
    ''' Nested name object, serialized inline with that class's member layout; omitted when Nothing.
    ''' </summary>
    Public Property name() As typeNameNatuerlichePersonMitNachweisOhnePflichtangaben
        Get
            Return Me.mname
        End Get
        Set
            Me.mname = value
        End Set
    End Property
    
    Public Property geburtsangaben() As typeGeburtMitNachweis
        Get
            Return Me.mgeburtsangaben
        End Get
        Set
            Me.mgeburtsangaben = value
        End Set
    End Property
    
    ''' <summary>
    ''' Besides storing the value, the setter records in
    ''' _shouldSerializegeburtseintragOhneGeburtsurkunde that a value was assigned. Before any
    ''' assignment the getter returns True, the field's initial value.
    ''' </summary>
    Public Property geburtseintragOhneGeburtsurkunde() As Boolean
        Get
            Return Me.mgeburtseintragOhneGeburtsurkunde
        End Get
        Set
            Me.mgeburtseintragOhneGeburtsurkunde = value
            Me._shouldSerializegeburtseintragOhneGeburtsurkunde = true
        End Set
    End Property
    
    ''' <summary>
    ''' Each array entry becomes its own wohnung element with no wrapper. Array order is element
    ''' order, and a Nothing array writes none.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("wohnung")>  _
    Public Property wohnung() As typePersonensucheAbrufdatenWohnung()
        Get
            Return Me.mwohnung
        End Get
        Set
            Me.mwohnung = value
        End Set
    End Property
    
    Public Property sterbedaten() As typeTodMitNachweis
        Get
            Return Me.msterbedaten
        End Get
        Set
            Me.msterbedaten = value
        End Set
    End Property
    
    ''' <summary>
    ''' Same pattern as geburtseintragOhneGeburtsurkunde: the value starts as True and the setter
    ''' also sets _shouldSerializeverstorben.
    ''' </summary>
    Public Property verstorben() As Boolean
        Get
            Return Me.mverstorben
        End Get
        Set
            Me.mverstorben = value
            Me._shouldSerializeverstorben = true
        End Set
    End Property
    
    Public Property geschlecht() As CodeGeschlecht
        Get
            Return Me.mgeschlecht
        End Get
        Set
            Me.mgeschlecht = value
        End Set
    End Property
    
    ''' <summary>
    ''' Each code in the array is written as a separate staatsangehoerigkeit element; reading
    ''' gathers them back in document order.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("staatsangehoerigkeit")>  _
    Public Property staatsangehoerigkeit() As CodeStaatsangehoerigkeit()
        Get
            Return Me.mstaatsangehoerigkeit
        End Get
        Set
            Me.mstaatsangehoerigkeit = value
        End Set
    End Property
    
    ''' <summary>
    ''' Maps to the dotted element name staatsangehoerigkeit.glaubhaftmachung, repeated once per
    ''' array entry.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("staatsangehoerigkeit.glaubhaftmachung")>  _
    Public Property staatsangehoerigkeitglaubhaftmachung() As typeStaatsangehoerigkeitGlaubhaftmachung()
        Get
            Return Me.mstaatsangehoerigkeitglaubhaftmachung
        End Get
        Set
            Me.mstaatsangehoerigkeitglaubhaftmachung = value
        End Set
    End Property
    
    ''' <summary>
    ''' Repeated ausweisdokument elements, one per entry; the element type is shared with
    ''' typeDatenabrufAbrufdatenAusweisdokument rather than defined for this class.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("ausweisdokument")>  _
    Public Property ausweisdokument() As typeDatenabrufAbrufdatenAusweisdokument()
        Get
            Return Me.mausweisdokument
        End Get
        Set
            Me.mausweisdokument = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("waffenrechtlicheErlaubnis")>  _
    Public Property waffenrechtlicheErlaubnis() As typePersonensucheAbrufdatenWaffenrechtlicheErlaubnis()
        Get
            Return Me.mwaffenrechtlicheErlaubnis
        End Get
        Set
            Me.mwaffenrechtlicheErlaubnis = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("waffenbesitzverbot")>  _
    Public Property waffenbesitzverbot() As typeWaffenbesitzverbotMitNachweis()
        Get
            Return Me.mwaffenbesitzverbot
        End Get
        Set
            Me.mwaffenbesitzverbot = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("sprengstoffrechtlicheErlaubnis")>  _
    Public Property sprengstoffrechtlicheErlaubnis() As typePersonensucheAbrufdatenSprengstoffrechtlicheErlaubnis()
        Get
            Return Me.msprengstoffrechtlicheErlaubnis
        End Get
        Set
            Me.msprengstoffrechtlicheErlaubnis = value
        End Set
    End Property
    
    Public Property auslandsanschrift() As typeAuslandsanschriftDruckbild
        Get
            Return Me.mauslandsanschrift
        End Get
        Set
            Me.mauslandsanschrift = value
        End Set
    End Property
    
    Public Property familienstand() As typeFamilienstandMitNachweisOhnePflichtangaben
        Get
            Return Me.mfamilienstand
        End Get
        Set
            Me.mfamilienstand = value
        End Set
    End Property
    
    ''' <summary>
    ''' Repeated passversagung elements, one per entry; Nothing or an empty array writes none.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("passversagung")>  _
    Public Property passversagung() As typePersonensucheAbrufdatenPassversagung()
        Get
            Return Me.mpassversagung
        End Get
        Set
            Me.mpassversagung = value
        End Set
    End Property
    
    ''' <summary>
    ''' DataType date makes XmlSerializer write and read only the calendar date in xs:date form, so
    ''' any time of day on the value is lost. The setter also sets _shouldSerializezuzugBund.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property zuzugBund() As Date
        Get
            Return Me.mzuzugBund
        End Get
        Set
            Me.mzuzugBund = value
            Me._shouldSerializezuzugBund = true
        End Set
    End Property
    
    ''' <summary>
    ''' Date-only element like zuzugBund; the setter also sets _shouldSerializezuzugLand.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property zuzugLand() As Date
        Get
            Return Me.mzuzugLand
        End Get
        Set
            Me.mzuzugLand = value
            Me._shouldSerializezuzugLand = true
        End Set
    End Property
    
    ''' <summary>
    ''' Date-only element like zuzugBund; the setter also sets _shouldSerializezuzugKreis.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property zuzugKreis() As Date
        Get
            Return Me.mzuzugKreis
        End Get
        Set
            Me.mzuzugKreis = value
            Me._shouldSerializezuzugKreis = true
        End Set
    End Property
    
    ''' <summary>
    ''' Date-only element like zuzugBund; the setter also sets _shouldSerializezuzugGemeinde.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property zuzugGemeinde() As Date
        Get
            Return Me.mzuzugGemeinde
        End Get
        Set
            Me.mzuzugGemeinde = value
            Me._shouldSerializezuzugGemeinde = true
        End Set
    End Property
    
    ''' <summary>
    ''' Starts as True; the setter also sets _shouldSerializeverzogen.
    ''' </summary>
    Public Property verzogen() As Boolean
        Get
            Return Me.mverzogen
        End Get
        Set
            Me.mverzogen = value
            Me._shouldSerializeverzogen = true
        End Set
    End Property
    
    ''' <summary>
    ''' Starts as True; the setter also sets _shouldSerializeverringerterDatenumfang.
    ''' </summary>
    Public Property verringerterDatenumfang() As Boolean
        Get
            Return Me.mverringerterDatenumfang
        End Get
        Set
            Me.mverringerterDatenumfang = value
            Me._shouldSerializeverringerterDatenumfang = true
        End Set
    End Property
    
    ''' <summary>
    ''' Each of these flags starts False and becomes True the first time the matching setter runs,
    ''' including when XmlSerializer assigns the value while reading. No code here resets a flag.
    ''' </summary>
    Private _shouldSerializeverringerterDatenumfang As Boolean
    
    Private _shouldSerializeverzogen As Boolean
    
    Private _shouldSerializezuzugGemeinde As Boolean
    
    Private _shouldSerializezuzugKreis As Boolean
    
    Private _shouldSerializezuzugLand As Boolean
    
    Private _shouldSerializezuzugBund As Boolean
    
    Private _shouldSerializeverstorben As Boolean
    
    Private _shouldSerializegeburtseintragOhneGeburtsurkunde As Boolean
    
    Private mname As typeNameNatuerlichePersonMitNachweisOhnePflichtangaben
    
    Private mgeburtsangaben As typeGeburtMitNachweis
    
    ''' <summary>
    ''' Initialised to True, so a new instance reports True here until a caller or the deserializer
    ''' assigns a value.
    ''' </summary>
    Private mgeburtseintragOhneGeburtsurkunde As Boolean = true
    
    Private mwohnung() As typePersonensucheAbrufdatenWohnung
    
    Private msterbedaten As typeTodMitNachweis
    
    ''' <summary>
    ''' Initialised to True, like mgeburtseintragOhneGeburtsurkunde.
    ''' </summary>
    Private mverstorben As Boolean = true
    
    Private mgeschlecht As CodeGeschlecht
    
    Private mstaatsangehoerigkeit() As CodeStaatsangehoerigkeit
    
    Private mstaatsangehoerigkeitglaubhaftmachung() As typeStaatsangehoerigkeitGlaubhaftmachung
    
    Private mausweisdokument() As typeDatenabrufAbrufdatenAusweisdokument
    
    Private mwaffenrechtlicheErlaubnis() As typePersonensucheAbrufdatenWaffenrechtlicheErlaubnis
    
    Private mwaffenbesitzverbot() As typeWaffenbesitzverbotMitNachweis
    
    Private msprengstoffrechtlicheErlaubnis() As typePersonensucheAbrufdatenSprengstoffrechtlicheErlaubnis
    
    Private mauslandsanschrift As typeAuslandsanschriftDruckbild
    
    Private mfamilienstand As typeFamilienstandMitNachweisOhnePflichtangaben
    
    Private mpassversagung() As typePersonensucheAbrufdatenPassversagung
    
    ''' <summary>
    ''' The four zuzug fields hold Date.MinValue until their setters run.
    ''' </summary>
    Private mzuzugBund As Date
    
    Private mzuzugLand As Date
    
    Private mzuzugKreis As Date
    
    Private mzuzugGemeinde As Date
    
    ''' <summary>
    ''' Initialised to True until assigned.
    ''' </summary>
    Private mverzogen As Boolean = true
    
    ''' <summary>
    ''' Initialised to True until assigned.
    ''' </summary>
    Private mverringerterDatenumfang As Boolean = true
    
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    Public Overridable Function ShouldSerializegeburtseintragOhneGeburtsurkunde() As Boolean
        Return Not object.Equals(Me.mgeburtseintragOhneGeburtsurkunde,Nothing)
    End Function
    
    Public Overridable Function ShouldSerializeverstorben() As Boolean
        Return Not object.Equals(Me.mverstorben,Nothing)
    End Function
    
    Public Overridable Function ShouldSerializezuzugBund() As Boolean
        Return Not object.Equals(Me.mzuzugBund,Nothing)
    End Function
    
    Public Overridable Function ShouldSerializezuzugLand() As Boolean
        Return Not object.Equals(Me.mzuzugLand,Nothing)
    End Function
    
    Public Overridable Function ShouldSerializezuzugKreis() As Boolean
        Return Not object.Equals(Me.mzuzugKreis,Nothing)
    End Function
    
    Public Overridable Function ShouldSerializezuzugGemeinde() As Boolean
        Return Not object.Equals(Me.mzuzugGemeinde,Nothing)
    End Function
    
    Public Overridable Function ShouldSerializeverzogen() As Boolean
        Return Not object.Equals(Me.mverzogen,Nothing)
    End Function
    
    Public Overridable Function ShouldSerializeverringerterDatenumfang() As Boolean
        Return Not object.Equals(Me.mverringerterDatenumfang,Nothing)
    End Function
    
    ''' <summary>
    ''' For object members the element is written only when the field holds an instance, so name =
    ''' Nothing produces no name element.
    ''' </summary>
    Public Overridable Function ShouldSerializename() As Boolean
        Return Not object.Equals(Me.mname,Nothing)
    End Function
    
    Public Overridable Function ShouldSerializegeburtsangaben() As Boolean
        Return Not object.Equals(Me.mgeburtsangaben,Nothing)
    End Function
    
    Public Overridable Function ShouldSerializesterbedaten() As Boolean
        Return Not object.Equals(Me.msterbedaten,Nothing)
    End Function
    
    Public Overridable Function ShouldSerializegeschlecht() As Boolean
        Return Not object.Equals(Me.mgeschlecht,Nothing)
    End Function
    
    Public Overridable Function ShouldSerializeauslandsanschrift() As Boolean
        Return Not object.Equals(Me.mauslandsanschrift,Nothing)
    End Function
    
    Public Overridable Function ShouldSerializefamilienstand() As Boolean
        Return Not object.Equals(Me.mfamilienstand,Nothing)
    End Function
    
    ''' <summary>
    ''' Creates the serializer for this type on first access and reuses the stored one afterwards
    ''' for every conversion in this class.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (typePersonensucheAbrufdatenPersonendaten._serializerXml Is Nothing) Then
                typePersonensucheAbrufdatenPersonendaten._serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typePersonensucheAbrufdatenPersonendaten))
            End If
            Return typePersonensucheAbrufdatenPersonendaten._serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Serializes into a memory buffer with two-space indentation and one attribute per line, then
    ''' returns the buffer's content as a string.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim writer As StreamReader = Nothing
        Dim memory As MemoryStream = Nothing
        Try
            memory = New MemoryStream
            Dim settings As New XmlWriterSettings()
            settings.Indent = true
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = true
            Dim xmlOut As XmlWriter = XmlWriter.Create(memory, settings)
            SerializerXml.Serialize(xmlOut, Me)
            ' Without rewinding, the reader would start at the end of the written data and return
            ' an empty string.
            memory.Seek(0, SeekOrigin.Begin)
            writer = New StreamReader(memory)
            Serialize = writer.ReadToEnd
        Finally
            If (Not (writer) Is Nothing) Then
                writer.Dispose
            End If
            If (Not (memory) Is Nothing) Then
                memory.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Exceptions are caught and returned. obj is cleared up front, so a failed parse leaves it
    ''' Nothing and the result is False.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typePersonensucheAbrufdatenPersonendaten, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = Deserialize(input)
            Deserialize = true
        Catch ex As System.Exception
            exception = ex
            Deserialize = false
        End Try
    End Function
    
    ''' <summary>
    ''' Same as the three-argument overload, with the exception discarded.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typePersonensucheAbrufdatenPersonendaten) As Boolean
        Dim ex As System.Exception = Nothing
        Return Deserialize(input, obj, ex)
    End Function
    
    ''' <summary>
    ''' Throws directly on invalid XML or a wrong root element; the reader is released in Finally
    ''' either way.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As typePersonensucheAbrufdatenPersonendaten
        Dim reader As StringReader = Nothing
        Try
            reader = New StringReader(input)
            Deserialize = CType(typePersonensucheAbrufdatenPersonendaten.SerializerXml.Deserialize(XmlReader.Create(reader)),typePersonensucheAbrufdatenPersonendaten)
        Finally
            If (Not (reader) Is Nothing) Then
                reader.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Reads from the stream's current position without disposing it; the caller remains
    ''' responsible for closing it.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As typePersonensucheAbrufdatenPersonendaten
        Deserialize = CType(typePersonensucheAbrufdatenPersonendaten.SerializerXml.Deserialize(s),typePersonensucheAbrufdatenPersonendaten)
    End Function
    
    ''' <summary>
    ''' Turns a failing save into False plus the exception.
    ''' </summary>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            SaveToFile = true
        Catch e As System.Exception
            exception = e
            SaveToFile = false
        End Try
    End Function
    
    ''' <summary>
    ''' Builds the XML first, so a serialization error leaves any existing file unchanged.
    ''' CreateText then overwrites the target, and WriteLine appends a line break.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim fileWriter As StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            fileWriter = xmlFile.CreateText
            fileWriter.WriteLine(xmlString)
            fileWriter.Close
        Finally
            If (Not (fileWriter) Is Nothing) Then
                fileWriter.Dispose
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' Turns a failing load into False, obj = Nothing and the exception.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typePersonensucheAbrufdatenPersonendaten, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            LoadFromFile = true
        Catch ex As System.Exception
            exception = ex
            LoadFromFile = false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typePersonensucheAbrufdatenPersonendaten) As Boolean
        Dim ex As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, ex)
    End Function
    
    ''' <summary>
    ''' Requires an existing file because of FileMode.Open. The text is read completely and the file
    ''' closed before parsing starts.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As typePersonensucheAbrufdatenPersonendaten
        Dim inputFile As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            inputFile = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(inputFile)
            Dim xmlString As String = sr.ReadToEnd
            ' The explicit Close calls release the file before Deserialize runs; the later Dispose
            ' calls in Finally have no further effect on the success path.
            sr.Close
            inputFile.Close
            LoadFromFile = typePersonensucheAbrufdatenPersonendaten.Deserialize(xmlString)
        Finally
            If (Not (inputFile) Is Nothing) Then
                inputFile.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
End Class
