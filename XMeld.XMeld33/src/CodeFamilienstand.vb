Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

''' <summary>
''' Familienstand ohne Pflichtangaben
''' </summary>
<Serializable(), XmlInclude(GetType(typeFamilienstandNurBegruendungOhnePflichtangaben)), _
 GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 DesignerCategoryAttribute("code"), _
 XmlTypeAttribute(TypeName:="type.FamilienstandOhnePflichtangaben", Namespace:="http://www.osci.de/xmeld33")> _
Public Class typeFamilienstandOhnePflichtangaben
    Private mbeendigungsgrund As CodeFamilienstandBeendigungsgrund
    Private mdatumBeginn As TeilbekanntesDatum
    Private mdatumEnde As DateTime
    Private mfamilienstand As CodeFamilienstand
    Private mortletzteeheoderlp As String
    Private mortstaatletzteeheoderlp As CodeGebiet
    Private mdatumBeginnVorausgegangeneLP As DateTime
    Private Shared _serializerXml As XmlSerializer

#Region " Properties "
    ''' <summary>
    ''' Einfache Beendigung oder komplexeres Statuswechsel-Ereignis
    ''' </summary>
    Public Property beendigungsgrund() As CodeFamilienstandBeendigungsgrund
        Get
            Return Me.mbeendigungsgrund
        End Get
        Set
            Me.mbeendigungsgrund = Value
        End Set
    End Property

    ''' <summary>
    ''' nur grobes Beginndatum
    ''' </summary>
    Public Property datumBeginn() As TeilbekanntesDatum
        Get
            Return Me.mdatumBeginn
        End Get
        Set
            Me.mdatumBeginn = Value
        End Set
    End Property

    ''' <summary>
    ''' Ende, falls noch nicht Eheschließung/Lebenspartnerschaft oder mit unbekanntem Ende
    ''' </summary>
    <XmlElementAttribute(DataType:="date")> _
    Public Property datumEnde() As DateTime
        Get
            ' The element is typed as an XML date, so only year, month and day are written.
            ' Any time of day is dropped and reads back as midnight.
            Return Me.mdatumEnde
        End Get
        Set
            Me.mdatumEnde = Value
            Me._shouldSerializedatumEnde = True
        End Set
    End Property

    ''' <summary>
    ''' Familienstand
    ''' </summary>
    Public Property familienstand() As CodeFamilienstand
        Get
            Return Me.mfamilienstand
        End Get
        Set
            Me.mfamilienstand = Value
        End Set
    End Property

    ''' <summary>
    ''' Ort letzte Eheschließung
    ''' </summary>
    <XmlElementAttribute("ort.letzte.ehe.oder.lp")> _
    Public Property ortletzteeheoderlp() As String
        Get
            ' The element name is fixed by the attribute, so renaming this property leaves the
            ' XML unchanged. Properties without such an attribute are written under their own
            ' name, and renaming them changes the format.
            Return Me.mortletzteeheoderlp
        End Get
        Set
            Me.mortletzteeheoderlp = Value
        End Set
    End Property

    ''' <summary>
    ''' Staat letzte Eheschließung
    ''' </summary>
    <XmlElementAttribute("ortstaat.letzte.ehe.oder.lp")> _
    Public Property ortstaatletzteeheoderlp() As CodeGebiet
        Get
            Return Me.mortstaatletzteeheoderlp
        End Get
        Set
            Me.mortstaatletzteeheoderlp = Value
        End Set
    End Property

    ''' <summary>
    ''' Datum, an dem der aktuelle Status bzw. Adresse begonnen hat (wenn bereits ein neues Meldedatum bekannt )
    ''' </summary>
    <XmlElementAttribute(DataType:="date")> _
    Public Property datumBeginnVorausgegangeneLP() As DateTime
        Get
            ' Typed as an XML date like datumEnde: the time of day is not written and reads
            ' back as midnight.
            Return Me.mdatumBeginnVorausgegangeneLP
        End Get
        Set
            Me.mdatumBeginnVorausgegangeneLP = Value
            Me._shouldSerializedatumBeginnVorausgegangeneLP = True
        End Set
    End Property
#End Region

#Region " Serialization "
    ''' <summary>
    ''' XmlSerializer-Instanz für Typ
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            ' Built on first use and kept for the life of the class, because building an
            ' XmlSerializer generates code and is costly. Concurrent first calls may each
            ' build one; the one stored last is used afterward, and either works.
            If _serializerXml Is Nothing Then
                ' The XmlInclude on this class lets this serializer handle
                ' typeFamilienstandNurBegruendungOhnePflichtangaben. A subtype instance passed
                ' to the base Serialize is written with xsi:type. Reading such a document
                ' through the base Deserialize yields a subtype instance behind a base-typed
                ' reference.
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(typeFamilienstandOhnePflichtangaben))
            End If
            Return _serializerXml
        End Get
    End Property

    Dim _shouldSerializedatumBeginnVorausgegangeneLP As Boolean
    Public Overridable Function ShouldSerializedatumBeginnVorausgegangeneLP() As Boolean
        Return Me._shouldSerializedatumBeginnVorausgegangeneLP
    End Function

    ''' <summary>
    ''' Sollte mdatumEnde serialisiert werden?
    ''' </summary>
    ''' <remarks>
    ''' Muss public sein, damit der XmlSerializer individuelle Eigenschaften ignorieren kann.
    ''' Nur für internen Gebrauch vorgesehen.
    ''' </remarks>
    Dim _shouldSerializedatumEnde As Boolean
    Public Overridable Function ShouldSerializedatumEnde() As Boolean
        Return Me._shouldSerializedatumEnde
    End Function

    ''' <summary>
    ''' Einfache Beendigung oder komplexeres Statuswechsel-Ereignis
    ''' </summary>
    Public Overridable Function ShouldSerializebeendigungsgrund() As Boolean
        ' XmlSerializer finds this method by the pattern ShouldSerialize plus the property
        ' name and leaves the element out when it returns False. It must stay public and keep
        ' that exact spelling, or the check is silently bypassed.
        Return Not [Object].Equals(Me.mbeendigungsgrund, Nothing)
    End Function

    ''' <summary>
    ''' nur grobes Beginndatum
    ''' </summary>
    Public Overridable Function ShouldSerializedatumBeginn() As Boolean
        Return Not [Object].Equals(Me.mdatumBeginn, Nothing)
    End Function

    ''' <summary>
    ''' Familienstand
    ''' </summary>
    Public Overridable Function ShouldSerializefamilienstand() As Boolean
        Return Not [Object].Equals(Me.mfamilienstand, Nothing)
    End Function

    ''' <summary>
    ''' Staat letzte Eheschließung
    ''' </summary>
    Public Overridable Function ShouldSerializeortstaatletzteeheoderlp() As Boolean
        Return Not [Object].Equals(Me.mortstaatletzteeheoderlp, Nothing)
    End Function

    ''' <summary>
    ''' Ort letzte Eheschließung
    ''' </summary>
    Public Overridable Function ShouldSerializeortletzteeheoderlp() As Boolean
        ' Unlike the other checks, this one tests for an empty string as well as Nothing. An
        ' empty place is left out of the XML and reads back as Nothing, so empty and Nothing
        ' cannot be told apart after a round trip.
        Return Not String.IsNullOrEmpty(Me.ortletzteeheoderlp)
    End Function

    ''' <summary>
    ''' Object in ein XML-Dokument als Zeichenkette serialisieren
    ''' </summary>
    ''' <returns>string XML-Dokument</returns>
    Public Overridable Function Serialize() As String
        Dim reader As StreamReader = Nothing
        Dim memStream As MemoryStream = Nothing
        Try
            memStream = New MemoryStream()
            Dim writer As XmlWriter = Nothing
            Dim settings As New XmlWriterSettings()
            ' Two-space indentation and one attribute per line change only the layout. A
            ' reader gets the same content either way.
            settings.Indent = True
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = True
            writer = XmlWriter.Create(memStream, settings)
            SerializerXml.Serialize(writer, Me)
            ' Rewinds the buffer the writer has just filled. Without this, ReadToEnd starts at
            ' the end and returns an empty string.
            memStream.Seek(0, SeekOrigin.Begin)
            ' StreamReader detects the encoding from the byte order mark the writer puts out,
            ' so the returned string holds decoded characters without the mark.
            reader = New StreamReader(memStream)
            Serialize = reader.ReadToEnd()
        Finally
            If Not reader Is Nothing Then
                reader.Dispose()
            End If
            If Not memStream Is Nothing Then
                memStream.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Object aus XML-Dokument in Stream von String deserialisieren
    ''' </summary>
    ''' <param name="input">String XML-Dokument</param>
    ''' <param name="obj">Deserialisiertes Object</param>
    ''' <param name="exception">bei Fehler hier Exception</param>
    ''' <returns>Boolean True bei Erfolg, False bei Fehler</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeFamilienstandOhnePflichtangaben, ByRef exception As Exception) As Boolean
        ' Both ByRef results are cleared before the attempt. On failure the caller sees obj as
        ' Nothing and gets the exception; on success exception stays Nothing.
        exception = Nothing
        obj = Nothing
        Try
            obj = Deserialize(input)
            Return True
        Catch ex As Exception
            ' Every exception is turned into False, including an ArgumentNullException for a
            ' Nothing input and the InvalidOperationException XmlSerializer raises for
            ' malformed XML or an unexpected root element.
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Object aus XML-Dokument in Stream von String deserialisieren
    ''' </summary>
    ''' <param name="input">String XML-Dokument</param>
    ''' <param name="obj">Deserialisiertes Object</param>
    ''' <returns>Boolean True bei Erfolg, False bei Fehler</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeFamilienstandOhnePflichtangaben) As Boolean
        ' The Nothing given for the ByRef exception becomes a temporary, so the failure detail
        ' is discarded and only the Boolean reaches the caller.
        Return Deserialize(input, obj, Nothing)
    End Function

    ''' <summary>
    ''' Object aus XML-Dokument in Stream von String deserialisieren
    ''' </summary>
    ''' <param name="input">String XML-Dokument</param>
    ''' <returns>Deserialisiertes Object</returns>
    Public Shared Function Deserialize(ByVal input As String) As typeFamilienstandOhnePflichtangaben
        Dim textReader As StringReader = Nothing
        Try
            textReader = New StringReader(input)
            ' XmlReader.Create with default settings rejects a document that contains a DTD.
            ' Elements the type does not declare are skipped without error, so a misspelled
            ' element name leaves its property at its default instead of failing.
            Return CType(SerializerXml.Deserialize(XmlReader.Create(textReader)), typeFamilienstandOhnePflichtangaben)
        Finally
            If Not textReader Is Nothing Then
                textReader.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Deserialisat aus Stream laden
    ''' </summary>
    ''' <param name="s">Stream</param>
    ''' <returns>typeFamilienstandOhnePflichtangaben</returns>
    Public Shared Function Deserialize(s As Stream) As typeFamilienstandOhnePflichtangaben
        ' Reads from the stream's current position and neither rewinds nor closes it; the
        ' caller keeps ownership of the stream.
        Return CType(SerializerXml.Deserialize(s), typeFamilienstandOhnePflichtangaben)
    End Function

    ''' <summary>
    ''' Object in eine XML-Datei als Zeichenkette serialisieren
    ''' </summary>
    ''' <param name="fileName">string XML-Dokument Datei mit Pfad</param>
    ''' <param name="exception">bei Fehler hier Exception</param>
    ''' <returns>Boolean True bei Erfolg, False bei Fehler</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch e As Exception
            ' I/O and serialization errors are returned here instead of thrown.
            exception = e
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Object in eine XML-Datei als Zeichenkette serialisieren
    ''' </summary>
    ''' <param name="fileName">string XML-Dokument Datei mit Pfad</param>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim fileWriter As StreamWriter = Nothing
        Try
            ' The object is serialized before the file is opened, so a serialization failure
            ' leaves an existing file untouched.
            Dim xmlString As String = Serialize()
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            ' CreateText creates the file or truncates an existing one and writes UTF-8
            ' without a byte order mark. The folder must already exist, or a
            ' DirectoryNotFoundException is thrown.
            fileWriter = xmlFile.CreateText()
            ' WriteLine adds a line break after the closing tag, so the file is one newline
            ' longer than the string from Serialize.
            fileWriter.WriteLine(xmlString)
            fileWriter.Close()
        Finally
            ' Close already released the writer; this Dispose only matters when writing throws
            ' before Close, and a second Dispose does nothing.
            If Not fileWriter Is Nothing Then
                fileWriter.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Object aus einer XML-Datei deserialisieren
    ''' </summary>
    ''' <param name="fileName">string XML-Dokument Datei mit Pfad</param>
    ''' <param name="obj">Deserialisiertes Object</param>
    ''' <param name="exception">bei Fehler hier Exception</param>
    ''' <returns>Boolean True bei Erfolg, False bei Fehler</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeFamilienstandOhnePflichtangaben, ByRef exception As Exception) As Boolean
        ' Both ByRef results are cleared first, so a failed load always leaves obj as Nothing.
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
    ''' Object aus einer XML-Datei deserialisieren
    ''' </summary>
    ''' <param name="fileName">string XML-Dokument Datei mit Pfad</param>
    ''' <param name="obj">Deserialisiertes Object</param>
    ''' <returns>Boolean True bei Erfolg, False bei Fehler</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeFamilienstandOhnePflichtangaben) As Boolean
        Return LoadFromFile(fileName, obj, Nothing)
    End Function

    ''' <summary>
    ''' Object aus einer XML-Datei deserialisieren
    ''' </summary>
    ''' <param name="fileName">string XML-Dokument Datei mit Pfad</param>
    ''' <returns>Deserialisiertes Object</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String) As typeFamilienstandOhnePflichtangaben
        Dim inputFile As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' FileMode.Open requires the file to exist. A missing file throws
            ' FileNotFoundException, which the Boolean overloads report as False.
            inputFile = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            ' StreamReader honours a byte order mark and otherwise reads UTF-8, which matches
            ' what SaveToFile writes.
            sr = New StreamReader(inputFile)
            Dim xmlString As String = sr.ReadToEnd()
            ' Both handles are closed right after reading, so the file is not held open while
            ' the XML is parsed.
            sr.Close()
            inputFile.Close()
            ' Goes through Deserialize(String), so files follow the same DTD and root element
            ' rules as strings.
            Return Deserialize(xmlString)
        Finally
            If Not inputFile Is Nothing Then
                inputFile.Dispose()
            End If
            If Not sr Is Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function
#End Region
End Class

''' <summary>
''' Familienstand nur Begründung ohne Pflichtangaben
''' </summary>
<Serializable(), _
     GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
     DesignerCategoryAttribute("code"), _
     XmlTypeAttribute(TypeName:="type.FamilienstandNurBegruendungOhnePflichtangaben", Namespace:="http://www.osci.de/xmeld33")> _
Public Class typeFamilienstandNurBegruendungOhnePflichtangaben
    Inherits typeFamilienstandOhnePflichtangaben

    ''' <summary>
    ''' This class declares no members of its own and serializes the inherited fields. It needs
    ''' its own shared serializer because its root element differs from the base one. The base
    ''' class's private field is not visible here and holds a different serializer.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer

#Region " Serialization "
    ''' <summary>
    ''' XmlSerializer-Instanz für Typ
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(typeFamilienstandNurBegruendungOhnePflichtangaben))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Object in ein XML-Dokument als Zeichenkette serialisieren
    ''' </summary>
    ''' <returns>string XML-Dokument</returns>
    Public Overridable Shadows Function Serialize() As String
        ' Serialize is declared Shadows, not Overrides, so the method that runs depends on the
        ' static type of the reference. Through a typeFamilienstandOhnePflichtangaben variable
        ' the base Serialize runs and writes the base root element with an xsi:type marker.
        ' Through this class's type this method runs and writes this class's own root element.
        ' A document from one path is rejected by the other class's Deserialize.
        Dim reader As StreamReader = Nothing
        Dim memStream As MemoryStream = Nothing
        Try
            memStream = New MemoryStream()
            Dim writer As XmlWriter = Nothing
            Dim settings As New XmlWriterSettings()
            settings.Indent = True
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = True
            writer = XmlWriter.Create(memStream, settings)
            SerializerXml.Serialize(writer, Me)
            memStream.Seek(0, SeekOrigin.Begin)
            reader = New StreamReader(memStream)
            Serialize = reader.ReadToEnd()
        Finally
            If Not reader Is Nothing Then
                reader.Dispose()
            End If
            If Not memStream Is Nothing Then
                memStream.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Object aus XML-Dokument in Stream von String deserialisieren
    ''' </summary>
    ''' <param name="input">String XML-Dokument</param>
    ''' <param name="obj">Deserialisiertes Object</param>
    ''' <param name="exception">bei Fehler hier Exception</param>
    ''' <returns>Boolean True bei Erfolg, False bei Fehler</returns>
    Public Overloads Shared Function Deserialize(ByVal input As String, _
                                                 ByRef obj As typeFamilienstandNurBegruendungOhnePflichtangaben, _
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

    ''' <summary>
    ''' Object aus XML-Dokument in Stream von String deserialisieren
    ''' </summary>
    ''' <param name="input">String XML-Dokument</param>
    ''' <param name="obj">Deserialisiertes Object</param>
    ''' <returns>Boolean True bei Erfolg, False bei Fehler</returns>
    Public Overloads Shared Function Deserialize(ByVal input As String, _
                                                 ByRef obj As typeFamilienstandNurBegruendungOhnePflichtangaben) As Boolean
        Return Deserialize(input, obj, Nothing)
    End Function

    ''' <summary>
    ''' Object aus XML-Dokument in Stream von String deserialisieren
    ''' </summary>
    ''' <param name="input">String XML-Dokument</param>
    ''' <returns>Deserialisiertes Object</returns>
    Public Overloads Shared Function Deserialize(ByVal input As String) As typeFamilienstandNurBegruendungOhnePflichtangaben
        Dim textReader As StringReader = Nothing
        Try
            textReader = New StringReader(input)
            ' Uses this class's serializer, so the root element must be this class's own. A
            ' document written by the base Serialize has the base class's root and is
            ' rejected, even when it carries xsi:type for this class.
            Return CType(SerializerXml.Deserialize(XmlReader.Create(textReader)), typeFamilienstandNurBegruendungOhnePflichtangaben)
        Finally
            If Not textReader Is Nothing Then
                textReader.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Deserialisat aus Stream laden
    ''' </summary>
    ''' <param name="s">Stream</param>
    ''' <returns>typeFamilienstandNurBegruendungOhnePflichtangaben</returns>
    Public Overloads Shared Function Deserialize(s As Stream) As typeFamilienstandNurBegruendungOhnePflichtangaben
        Return CType(SerializerXml.Deserialize(s), typeFamilienstandNurBegruendungOhnePflichtangaben)
    End Function

    ''' <summary>
    ''' Object in eine XML-Datei als Zeichenkette serialisieren
    ''' </summary>
    ''' <param name="fileName">string XML-Dokument Datei mit Pfad</param>
    ''' <param name="exception">bei Fehler hier Exception</param>
    ''' <returns>Boolean True bei Erfolg, False bei Fehler</returns>
    Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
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
    ''' Object in eine XML-Datei als Zeichenkette serialisieren
    ''' </summary>
    ''' <param name="fileName">string XML-Dokument Datei mit Pfad</param>
    Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
        ' This hides the base SaveToFile by signature rather than overriding it. A call
        ' through a base-typed reference runs the base method and writes the base root
        ' element.
        Dim fileWriter As StreamWriter = Nothing
        Try
            ' Resolves to this class's shadowing Serialize, so the file gets this class's root
            ' element.
            Dim xmlString As String = Serialize()
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            fileWriter = xmlFile.CreateText()
            fileWriter.WriteLine(xmlString)
            fileWriter.Close()
        Finally
            If Not fileWriter Is Nothing Then
                fileWriter.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Object aus einer XML-Datei deserialisieren
    ''' </summary>
    ''' <param name="fileName">string XML-Dokument Datei mit Pfad</param>
    ''' <param name="obj">Deserialisiertes Object</param>
    ''' <param name="exception">bei Fehler hier Exception</param>
    ''' <returns>Boolean True bei Erfolg, False bei Fehler</returns>
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, _
                                                  ByRef obj As typeFamilienstandNurBegruendungOhnePflichtangaben, _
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

    ''' <summary>
    ''' Object aus einer XML-Datei deserialisieren
    ''' </summary>
    ''' <param name="fileName">string XML-Dokument Datei mit Pfad</param>
    ''' <param name="obj">Deserialisiertes Object</param>
    ''' <returns>Boolean True bei Erfolg, False bei Fehler</returns>
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, _
                                                  ByRef obj As typeFamilienstandNurBegruendungOhnePflichtangaben) As Boolean
        Return LoadFromFile(fileName, obj, Nothing)
    End Function

    ''' <summary>
    ''' Object aus einer XML-Datei deserialisieren
    ''' </summary>
    ''' <param name="fileName">string XML-Dokument Datei mit Pfad</param>
    ''' <returns>Deserialisiertes Object</returns>
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String) As typeFamilienstandNurBegruendungOhnePflichtangaben
        Dim inputFile As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            inputFile = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(inputFile)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            inputFile.Close()
            ' Resolves to this class's Deserialize(String), so a file written by the base
            ' SaveToFile fails to load here.
            Return Deserialize(xmlString)
        Finally
            If Not inputFile Is Nothing Then
                inputFile.Dispose()
            End If
            If Not sr Is Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function
#End Region
End Class

''' <summary>
''' Passversagung
''' </summary>
<Serializable(), _
     GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
     DesignerCategoryAttribute("code"), _
     XmlTypeAttribute(TypeName:="type.Personensuche.Abrufdaten.Passversagung", Namespace:="http://www.osci.de/xmeld33")> _
Public Class typePersonensucheAbrufdatenPassversagung
    ''' <summary>
    ''' Both children are optional in the output; each is left out while its field is Nothing.
    ''' </summary>
    Private mpassversagung As typePassversagung
    Private mnachweisdaten As typeNachweisdaten
    Private Shared _serializerXml As XmlSerializer

#Region " Properties "
    ''' <summary>
    ''' Passversagung
    ''' </summary>
    Public Property passversagung() As typePassversagung
        Get
            Return Me.mpassversagung
        End Get
        Set
            Me.mpassversagung = Value
        End Set
    End Property

    ''' <summary>
    ''' Nachweisdaten
    ''' </summary>
    Public Property nachweisdaten() As typeNachweisdaten
        Get
            Return Me.mnachweisdaten
        End Get
        Set
            Me.mnachweisdaten = Value
        End Set
    End Property
#End Region

#Region " Serialization "
    ''' <summary>
    ''' XmlSerializer-Instanz für Typ
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(typePersonensucheAbrufdatenPassversagung))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Sollte mpassversagung serialisiert werden?
    ''' </summary>
    ''' <remarks>
    ''' Muss public sein, damit der XmlSerializer individuelle Eigenschaften ignorieren kann.
    ''' Nur für internen Gebrauch vorgesehen.
    ''' </remarks>
    Public Overridable Function ShouldSerializepassversagung() As Boolean
        ' Found by name by XmlSerializer; when this returns False the passversagung element is
        ' not written, and on reading its absence leaves the property Nothing.
        Return Not [Object].Equals(Me.mpassversagung, Nothing)
    End Function

    ''' <summary>
    ''' Sollte mnachweisdaten serialisiert werden?
    ''' </summary>
    ''' <remarks>
    ''' Muss public sein, damit der XmlSerializer individuelle Eigenschaften ignorieren kann.
    ''' Nur für internen Gebrauch vorgesehen.
    ''' </remarks>
    Public Overridable Function ShouldSerializenachweisdaten() As Boolean
        ' Same pattern as ShouldSerializepassversagung: a Nothing nachweisdaten is left out
        ' and reads back as Nothing.
        Return Not [Object].Equals(Me.mnachweisdaten, Nothing)
    End Function

    ''' <summary>
    ''' Object in ein XML-Dokument als Zeichenkette serialisieren
    ''' </summary>
    ''' <returns>string XML-Dokument</returns>
    Public Overridable Function Serialize() As String
        Dim reader As StreamReader = Nothing
        Dim memStream As MemoryStream = Nothing
        Try
            memStream = New MemoryStream()
            Dim writer As XmlWriter = Nothing
            Dim settings As New XmlWriterSettings()
            settings.Indent = True
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = True
            writer = XmlWriter.Create(memStream, settings)
            SerializerXml.Serialize(writer, Me)
            ' Rewind before reading; otherwise the result is an empty string.
            memStream.Seek(0, SeekOrigin.Begin)
            reader = New StreamReader(memStream)
            Serialize = reader.ReadToEnd()
        Finally
            If Not reader Is Nothing Then
                reader.Dispose()
            End If
            If Not memStream Is Nothing Then
                memStream.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Object aus XML-Dokument in Stream von String deserialisieren
    ''' </summary>
    ''' <param name="input">String XML-Dokument</param>
    ''' <param name="obj">Deserialisiertes Object</param>
    ''' <param name="exception">bei Fehler hier Exception</param>
    ''' <returns>Boolean True bei Erfolg, False bei Fehler</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typePersonensucheAbrufdatenPassversagung, ByRef exception As Exception) As Boolean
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
    ''' Object aus XML-Dokument in Stream von String deserialisieren
    ''' </summary>
    ''' <param name="input">String XML-Dokument</param>
    ''' <param name="obj">Deserialisiertes Object</param>
    ''' <returns>Boolean True bei Erfolg, False bei Fehler</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typePersonensucheAbrufdatenPassversagung) As Boolean
        Return Deserialize(input, obj, Nothing)
    End Function

    ''' <summary>
    ''' Object aus XML-Dokument in Stream von String deserialisieren
    ''' </summary>
    ''' <param name="input">String XML-Dokument</param>
    ''' <returns>Deserialisiertes Object</returns>
    Public Shared Function Deserialize(ByVal input As String) As typePersonensucheAbrufdatenPassversagung
        Dim textReader As StringReader = Nothing
        Try
            textReader = New StringReader(input)
            ' Same rules as the other string overloads: no DTD, unknown elements skipped, and
            ' the root must be this class's.
            Return CType(SerializerXml.Deserialize(XmlReader.Create(textReader)), typePersonensucheAbrufdatenPassversagung)
        Finally
            If Not textReader Is Nothing Then
                textReader.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Deserialisat aus Stream laden
    ''' </summary>
    ''' <param name="s">Stream</param>
    ''' <returns>typePersonensucheAbrufdatenPassversagung</returns>
    Public Shared Function Deserialize(s As Stream) As typePersonensucheAbrufdatenPassversagung
        ' The caller keeps ownership of the stream; reading starts at its current position.
        Return CType(SerializerXml.Deserialize(s), typePersonensucheAbrufdatenPassversagung)
    End Function

    ''' <summary>
    ''' Object in eine XML-Datei als Zeichenkette serialisieren
    ''' </summary>
    ''' <param name="fileName">string XML-Dokument Datei mit Pfad</param>
    ''' <param name="exception">bei Fehler hier Exception</param>
    ''' <returns>Boolean True bei Erfolg, False bei Fehler</returns>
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
    ''' Object in eine XML-Datei als Zeichenkette serialisieren
    ''' </summary>
    ''' <param name="fileName">string XML-Dokument Datei mit Pfad</param>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim fileWriter As StreamWriter = Nothing
        Try
            ' Serializing first means a failure here does not truncate an existing file.
            Dim xmlString As String = Serialize()
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            ' Overwrites any existing file; the target folder must exist.
            fileWriter = xmlFile.CreateText()
            fileWriter.WriteLine(xmlString)
            fileWriter.Close()
        Finally
            If Not fileWriter Is Nothing Then
                fileWriter.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Object aus einer XML-Datei deserialisieren
    ''' </summary>
    ''' <param name="fileName">string XML-Dokument Datei mit Pfad</param>
    ''' <param name="obj">Deserialisiertes Object</param>
    ''' <param name="exception">bei Fehler hier Exception</param>
    ''' <returns>Boolean True bei Erfolg, False bei Fehler</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typePersonensucheAbrufdatenPassversagung, ByRef exception As Exception) As Boolean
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
    ''' Object aus einer XML-Datei deserialisieren
    ''' </summary>
    ''' <param name="fileName">string XML-Dokument Datei mit Pfad</param>
    ''' <param name="obj">Deserialisiertes Object</param>
    ''' <returns>Boolean True bei Erfolg, False bei Fehler</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typePersonensucheAbrufdatenPassversagung) As Boolean
        Return LoadFromFile(fileName, obj, Nothing)
    End Function

    ''' <summary>
    ''' Object aus einer XML-Datei deserialisieren
    ''' </summary>
    ''' <param name="fileName">string XML-Dokument Datei mit Pfad</param>
    ''' <returns>Deserialisiertes Object</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String) As typePersonensucheAbrufdatenPassversagung
        Dim inputFile As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' A missing file throws here; the Boolean overloads report it as False.
            inputFile = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(inputFile)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            inputFile.Close()
            Return Deserialize(xmlString)
        Finally
            If Not inputFile Is Nothing Then
                inputFile.Dispose()
            End If
            If Not sr Is Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function
#End Region
End Class

''' <summary>
''' Passversagung
''' </summary>
<Serializable(), _
     GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
     DesignerCategoryAttribute("code"), _
     XmlTypeAttribute(TypeName:="type.Passversagung", Namespace:="http://www.osci.de/xmeld33")> _
Public Class typePassversagung
    Private mstatus As CodePassversagungStatus
    Private Shared _serializerXml As XmlSerializer

#Region " Properties "
    ''' <summary>
    ''' Status der Passversagung
    ''' </summary>
    Public Property status() As CodePassversagungStatus
        Get
            Return Me.mstatus
        End Get
        Set
            Me.mstatus = Value
        End Set
    End Property
#End Region

#Region " Serialization "
    ''' <summary>
    ''' XmlSerializer-Instanz für Typ
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(typePassversagung))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Sollte mstatus serialisiert werden?
    ''' </summary>
    ''' <remarks>
    ''' Muss public sein, damit der XmlSerializer individuelle Eigenschaften ignorieren kann.
    ''' Nur für internen Gebrauch vorgesehen.
    ''' </remarks>
    Public Overridable Function ShouldSerializestatus() As Boolean
        ' A status of Nothing is omitted, so a document without a status element reads back
        ' with status Nothing.
        Return Not [Object].Equals(Me.mstatus, Nothing)
    End Function

    ''' <summary>
    ''' Object in ein XML-Dokument als Zeichenkette serialisieren
    ''' </summary>
    ''' <returns>string XML-Dokument</returns>
    Public Overridable Function Serialize() As String
        Dim reader As StreamReader = Nothing
        Dim memStream As MemoryStream = Nothing
        Try
            memStream = New MemoryStream()
            Dim writer As XmlWriter = Nothing
            Dim settings As New XmlWriterSettings()
            settings.Indent = True
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = True
            writer = XmlWriter.Create(memStream, settings)
            SerializerXml.Serialize(writer, Me)
            ' Rewind before reading, or the returned string is empty.
            memStream.Seek(0, SeekOrigin.Begin)
            reader = New StreamReader(memStream)
            Serialize = reader.ReadToEnd()
        Finally
            If Not reader Is Nothing Then
                reader.Dispose()
            End If
            If Not memStream Is Nothing Then
                memStream.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Object aus XML-Dokument in Stream von String deserialisieren
    ''' </summary>
    ''' <param name="input">String XML-Dokument</param>
    ''' <param name="obj">Deserialisiertes Object</param>
    ''' <param name="exception">bei Fehler hier Exception</param>
    ''' <returns>Boolean True bei Erfolg, False bei Fehler</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typePassversagung, ByRef exception As Exception) As Boolean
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
    ''' Object aus XML-Dokument in Stream von String deserialisieren
    ''' </summary>
    ''' <param name="input">String XML-Dokument</param>
    ''' <param name="obj">Deserialisiertes Object</param>
    ''' <returns>Boolean True bei Erfolg, False bei Fehler</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typePassversagung) As Boolean
        Return Deserialize(input, obj, Nothing)
    End Function

    ''' <summary>
    ''' Object aus XML-Dokument in Stream von String deserialisieren
    ''' </summary>
    ''' <param name="input">String XML-Dokument</param>
    ''' <returns>Deserialisiertes Object</returns>
    Public Shared Function Deserialize(ByVal input As String) As typePassversagung
        Dim textReader As StringReader = Nothing
        Try
            textReader = New StringReader(input)
            ' Same rules as the other string overloads: no DTD, unknown elements skipped, and
            ' the root must be this class's.
            Return CType(SerializerXml.Deserialize(XmlReader.Create(textReader)), typePassversagung)
        Finally
            If Not textReader Is Nothing Then
                textReader.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Deserialisat aus Stream laden
    ''' </summary>
    ''' <param name="s">Stream</param>
    ''' <returns>typePassversagung</returns>
    Public Shared Function Deserialize(s As Stream) As typePassversagung
        ' The stream is neither rewound nor closed here; it stays the caller's.
        Return CType(SerializerXml.Deserialize(s), typePassversagung)
    End Function

    ''' <summary>
    ''' Object in eine XML-Datei als Zeichenkette serialisieren
    ''' </summary>
    ''' <param name="fileName">string XML-Dokument Datei mit Pfad</param>
    ''' <param name="exception">bei Fehler hier Exception</param>
    ''' <returns>Boolean True bei Erfolg, False bei Fehler</returns>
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
    ''' Object in eine XML-Datei als Zeichenkette serialisieren
    ''' </summary>
    ''' <param name="fileName">string XML-Dokument Datei mit Pfad</param>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim fileWriter As StreamWriter = Nothing
        Try
            ' Serializing before opening keeps an existing file intact when serialization
            ' fails.
            Dim xmlString As String = Serialize()
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            fileWriter = xmlFile.CreateText()
            fileWriter.WriteLine(xmlString)
            fileWriter.Close()
        Finally
            If Not fileWriter Is Nothing Then
                fileWriter.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Object aus einer XML-Datei deserialisieren
    ''' </summary>
    ''' <param name="fileName">string XML-Dokument Datei mit Pfad</param>
    ''' <param name="obj">Deserialisiertes Object</param>
    ''' <param name="exception">bei Fehler hier Exception</param>
    ''' <returns>Boolean True bei Erfolg, False bei Fehler</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typePassversagung, ByRef exception As Exception) As Boolean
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
    ''' Object aus einer XML-Datei deserialisieren
    ''' </summary>
    ''' <param name="fileName">string XML-Dokument Datei mit Pfad</param>
    ''' <param name="obj">Deserialisiertes Object</param>
    ''' <returns>Boolean True bei Erfolg, False bei Fehler</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typePassversagung) As Boolean
        Return LoadFromFile(fileName, obj, Nothing)
    End Function

    ''' <summary>
    ''' Object aus einer XML-Datei deserialisieren
    ''' </summary>
    ''' <param name="fileName">string XML-Dokument Datei mit Pfad</param>
    ''' <returns>Deserialisiertes Object</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String) As typePassversagung
        Dim inputFile As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' FileMode.Open fails on a missing file; the Boolean overloads turn that into
            ' False.
            inputFile = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(inputFile)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            inputFile.Close()
            Return Deserialize(xmlString)
        Finally
            If Not inputFile Is Nothing Then
                inputFile.Dispose()
            End If
            If Not sr Is Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function
#End Region
End Class
