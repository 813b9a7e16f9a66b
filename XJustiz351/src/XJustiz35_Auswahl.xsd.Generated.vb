Imports System.Xml.Serialization
Imports System.IO
Imports System.Xml
Imports System.ComponentModel

''' <summary>
''' Sozialleistungsträger, der den Anspruch geltend macht
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>  _
<System.SerializableAttribute()>  _
<System.ComponentModel.DesignerCategoryAttribute("code")>  _
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulFAuswahl_sozialtraeger
    
    ''' <summary>
    ''' Set only by the ItemElementName setter and read by ShouldSerializeItemElementName, so it
    ''' records that a choice was assigned even when the assigned value is the enum's zero member.
    ''' </summary>
    Private _shouldSerializeItemElementName As Boolean
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="agenturFuerArbeit"),  _
     System.Xml.Serialization.XmlElementAttribute(ElementName:="versicherungstraeger"),  _
     System.Xml.Serialization.XmlElementAttribute(ElementName:="versorgungseinrichtung"),  _
     System.Xml.Serialization.XmlChoiceIdentifierAttribute("ItemElementName")>  _
    Public Property Item() As Boolean
        Get
            ' Holds one Boolean that is written under whichever of the three element names
            ' ItemElementName selects; when reading, the serializer fills both this value and
            ' ItemElementName from the element it found.
            Return Me.mitem
        End Get
        Set
            Me.mitem = value
            Me._shouldSerializeItem = true
        End Set
    End Property
    
    ''' <remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property ItemElementName() As  ItemChoiceType6
        Get
            Return Me.mitemElementName
        End Get
        Set
            Me.mitemElementName = value
            ' After any assignment, including one to the zero member,
            ' ShouldSerializeItemElementName returns True.
            Me._shouldSerializeItemElementName = true
        End Set
    End Property
    
    Private _shouldSerializeItem As Boolean
    Private mitem As Boolean
    ''' <summary>
    ''' Stays at the enum's zero member until it is assigned or filled by deserialization.
    ''' </summary>
    Private mitemElementName As ItemChoiceType6
    ''' <summary>
    ''' Shared by all instances of this class and filled lazily by SerializerXml.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer

    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
      Get
        ' The first caller builds the serializer and every later call reuses the cached instance.
        If _serializerXml Is Nothing Then
          _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulFAuswahl_sozialtraeger))
        End If
    
        Return _serializerXml
      End Get
    End Property
           Public Overridable Function ShouldSerializeItem() As Boolean
          ' A boxed Boolean is never Nothing, so this returns True for both True and False and the
          ' element is always written.
          Return Not [Object].Equals(mitem, Nothing)
        End Function
        Public Overridable Function ShouldSerializeItemElementName() As Boolean
          ' Example: on a new object the flag is False and the value is 0, so the result is False;
          ' once the setter has run, the result is True whatever value was assigned.
          Return If(_shouldSerializeItemElementName, True, CInt(mitemElementName) <> 0)
        End Function

       Public Overridable Function Serialize() As String
          Dim sr As StreamReader = Nothing
          Dim ms As MemoryStream = Nothing

          Try
            ' The XML is first written into memory and then decoded back into a string.
            ms = New MemoryStream()
            Dim settings As XmlWriterSettings = New XmlWriterSettings()
            ' The output is indented by two spaces per level, and each attribute goes on its own
            ' line.
            settings.Indent = true
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = true
            Dim writer As XmlWriter = XmlWriter.Create(ms, settings)
                          ' The writer is handed to the serializer; Me is written as the root
                          ' element of the output.
                          SerializerXml.Serialize(writer, Me)
            ' After writing, the position is at the end of the stream, so without rewinding
            ' ReadToEnd would return an empty string.
            ms.Seek(0, SeekOrigin.Begin)
            ' The StreamReader decodes the bytes the XmlWriter produced, detecting their encoding
            ' from the byte order mark if one is present.
            sr = New StreamReader(ms)
            Return sr.ReadToEnd()
          Finally
            ' Disposing the reader also closes the memory stream, and the second Dispose on ms has
            ' no further effect.
            If sr IsNot Nothing Then
              sr.Dispose()
            End If

            If ms IsNot Nothing Then
              ms.Dispose()
            End If
          End Try
        End Function

        Public Shared Function Deserialize(input As String, ByRef obj As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulFAuswahl_sozialtraeger, ByRef exception As System.Exception) As Boolean
          ' Both out values are cleared first, so on failure obj is Nothing and exception holds
          ' the error.
          exception = Nothing
          obj = Nothing
          Try
            ' Every exception thrown while parsing, including one for malformed XML, is caught
            ' here and turned into a False result.
            obj = Deserialize(input)
            Return True
          Catch ex As System.Exception
            exception = ex
            Return False
          End Try
    End Function

        Public Shared Function Deserialize(input As String, ByRef obj As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulFAuswahl_sozialtraeger) As Boolean
          ' Same as the overload above, but the exception is discarded and only the True or False
          ' result reaches the caller.
          Dim exception As System.Exception = Nothing
          Return Deserialize(input, obj, exception)
    End Function

        Public Shared Function Deserialize(input As String) As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulFAuswahl_sozialtraeger
          Dim sr As StringReader = Nothing
          Try
            ' A Nothing input makes the StringReader constructor throw ArgumentNullException,
            ' which the Boolean overloads turn into False.
            sr = New StringReader(input)
            ' The root element must match this class's element name and namespace, or the
            ' serializer throws InvalidOperationException.
            Return DirectCast(SerializerXml.Deserialize(XmlReader.Create(sr)), TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulFAuswahl_sozialtraeger)
          Finally
            If sr IsNot Nothing Then
              sr.Dispose()
            End If
          End Try
        End Function

        Public Shared Function Deserialize(s As Stream) As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulFAuswahl_sozialtraeger
          ' Reads from the stream's current position; the stream is not disposed here and stays
          ' owned by the caller.
          Return DirectCast(SerializerXml.Deserialize(s), TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulFAuswahl_sozialtraeger)
        End Function

        Public Overridable Function SaveToFile(fileName As String, ByRef exception As System.Exception) As Boolean
          ' Clears the out value before the attempt, so a True result always comes with exception
          ' = Nothing.
          exception = Nothing
          Try
            SaveToFile(fileName)
            Return True
          Catch e As System.Exception
          exception = e
          Return False
          End Try
        End Function

        Public Overridable Sub SaveToFile(fileName As String)
          Dim streamWriter As StreamWriter = Nothing
          Try
            ' The XML is built completely before the file is touched, so a serialization error
            ' leaves any existing file as it was.
            Dim xmlString As String = Serialize()
            Dim fileInfo As FileInfo = New FileInfo(fileName)
            ' CreateText creates the file or overwrites an existing one and writes UTF-8 text.
            streamWriter = fileInfo.CreateText()
            ' WriteLine adds a line break after the XML text.
            streamWriter.WriteLine(xmlString)
            ' Close flushes the text to disk; the Dispose in Finally then only covers the path
            ' where an exception skipped this line.
            streamWriter.Close()
          Finally
            If streamWriter IsNot Nothing Then
              streamWriter.Dispose()
            End If
          End Try
        End Sub

        Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulFAuswahl_sozialtraeger, ByRef exception As System.Exception) As Boolean
          exception = Nothing
          ' Like the Deserialize wrapper: obj is Nothing and exception is set whenever the load
          ' fails.
          obj = Nothing
          Try
            obj = LoadFromFile(fileName)
            Return True
          Catch ex As System.Exception
            exception = ex
            Return False
          End Try
        End Function

        Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulFAuswahl_sozialtraeger) As Boolean
          Dim exception As System.Exception = Nothing
          ' Loses the exception details; callers that need the reason should use the
          ' three-argument overload.
          Return LoadFromFile(fileName, obj, exception)
        End Function

        Public Shared Function LoadFromFile(fileName As String) As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulFAuswahl_sozialtraeger
          Dim file As FileStream = Nothing
          Dim sr As StreamReader = Nothing
          Try
            ' FileMode.Open requires an existing file and throws FileNotFoundException otherwise.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            ' Both the reader and the file are closed before parsing, so the file is released even
            ' if Deserialize then throws.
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
    
    '''<remarks/>
        <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>  _
<System.SerializableAttribute()>  _
<System.ComponentModel.DesignerCategoryAttribute("code")>  _
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulG
    
    ''' <summary>
    ''' This flag is set by the alleFrueherenKalenderjahre setter; the constructor writes the field
    ''' directly, so the flag stays False on a new object.
    ''' </summary>
    Private _shouldSerializealleFrueherenKalenderjahre As Boolean
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public Property modulNr() As String
        Get
            ' The value is kept as text under the XML type positiveInteger; the setter does not
            ' check that it is a positive number.
            Return Me.mmodulNr
        End Get
        Set
            Me.mmodulNr = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("kalenderjahr.erstattungEinkommenSt", DataType:="gYear")>  _
    Public Property kalenderjahrerstattungEinkommenSt() As String
        Get
            ' Kept as text under the XML type gYear, such as a four-digit year; its format is not
            ' checked here.
            Return Me.mkalenderjahrerstattungEinkommenSt
        End Get
        Set
            Me.mkalenderjahrerstattungEinkommenSt = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property alleFrueherenKalenderjahre() As Boolean
        Get
            ' Defaults to True from the constructor; after reading XML that lacks this element it
            ' is still True.
            Return Me.malleFrueherenKalenderjahre
        End Get
        Set
            Me.malleFrueherenKalenderjahre = value
            ' Marks the member as explicitly assigned.
            Me._shouldSerializealleFrueherenKalenderjahre = true
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("beschreibung.sonstigeAnsprueche")>  _
    Public Property beschreibungsonstigeAnsprueche() As String()
        Get
            ' Each array entry is written as its own repeated beschreibung.sonstigeAnsprueche
            ' element; a Nothing array writes no such elements.
            Return Me.mbeschreibungsonstigeAnsprueche
        End Get
        Set
            Me.mbeschreibungsonstigeAnsprueche = value
        End Set
    End Property
    
    ''' <summary>
    ''' Backing fields for the properties above; only the Boolean one gets a value in the
    ''' constructor.
    ''' </summary>
    Private mmodulNr As String
    Private mkalenderjahrerstattungEinkommenSt As String
    Private malleFrueherenKalenderjahre As Boolean
    Private mbeschreibungsonstigeAnsprueche() As String
    Private Shared _serializerXml As XmlSerializer

    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
      Get
        If _serializerXml Is Nothing Then
          ' Built for this class only; it does not share the cache of the other classes.
          _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulG))
        End If
    
        Return _serializerXml
      End Get
    End Property
    
        Public Sub New()
      MyBase.New()
              ' Writing the field rather than the property means the explicit-assignment flag
              ' stays False; the serializer also runs this constructor before it reads the input.
              Me.malleFrueherenKalenderjahre = true
        End Sub
       Public Overridable Function ShouldSerializealleFrueherenKalenderjahre() As Boolean
          ' Always True for the same reason as in the class above: a boxed Boolean never equals
          ' Nothing.
          Return Not [Object].Equals(malleFrueherenKalenderjahre, Nothing)
        End Function
        Public Overridable Function ShouldSerializemodulNr() As Boolean
          ' Returns False for both Nothing and "", so an empty module number produces no element
          ' rather than an empty one.
          Return If(String.IsNullOrEmpty(modulNr), False, True)
        End Function
        Public Overridable Function ShouldSerializekalenderjahrerstattungEinkommenSt() As Boolean
          ' Same rule as for modulNr: the year element is written only when it has text.
          Return If(String.IsNullOrEmpty(kalenderjahrerstattungEinkommenSt), False, True)
        End Function

       ''' <summary>
       ''' Same in-memory routine as in the first class, using this class's serializer.
       ''' </summary>
       Public Overridable Function Serialize() As String
          Dim sr As StreamReader = Nothing
          Dim ms As MemoryStream = Nothing

          ' The Finally block below disposes the reader and the stream even if serialization
          ' throws.
          Try
            ms = New MemoryStream()
            Dim settings As XmlWriterSettings = New XmlWriterSettings()
            settings.Indent = true
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = true
            Dim writer As XmlWriter = XmlWriter.Create(ms, settings)
                          SerializerXml.Serialize(writer, Me)
            ms.Seek(0, SeekOrigin.Begin)
            sr = New StreamReader(ms)
            Return sr.ReadToEnd()
          Finally
            If sr IsNot Nothing Then
              sr.Dispose()
            End If

            If ms IsNot Nothing Then
              ms.Dispose()
            End If
          End Try
        End Function

        Public Shared Function Deserialize(input As String, ByRef obj As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulG, ByRef exception As System.Exception) As Boolean
          exception = Nothing
          obj = Nothing
          Try
            ' Any parsing error leaves obj as Nothing and returns False.
            obj = Deserialize(input)
            Return True
          Catch ex As System.Exception
            exception = ex
            Return False
          End Try
    End Function

        Public Shared Function Deserialize(input As String, ByRef obj As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulG) As Boolean
          Dim exception As System.Exception = Nothing
          Return Deserialize(input, obj, exception)
    End Function

        Public Shared Function Deserialize(input As String) As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulG
          Dim sr As StringReader = Nothing
          Try
            sr = New StringReader(input)
            ' A missing optional element keeps its constructor default, so
            ' alleFrueherenKalenderjahre reads back as True when absent.
            Return DirectCast(SerializerXml.Deserialize(XmlReader.Create(sr)), TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulG)
          Finally
            If sr IsNot Nothing Then
              sr.Dispose()
            End If
          End Try
        End Function

        Public Shared Function Deserialize(s As Stream) As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulG
          ' The caller owns and closes the stream.
          Return DirectCast(SerializerXml.Deserialize(s), TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulG)
        End Function

        Public Overridable Function SaveToFile(fileName As String, ByRef exception As System.Exception) As Boolean
          exception = Nothing
          Try
            SaveToFile(fileName)
            Return True
          Catch e As System.Exception
          exception = e
          Return False
          End Try
        End Function

        Public Overridable Sub SaveToFile(fileName As String)
          Dim streamWriter As StreamWriter = Nothing
          Try
            ' Serializing first means a failure here never creates or truncates the target file.
            Dim xmlString As String = Serialize()
            Dim fileInfo As FileInfo = New FileInfo(fileName)
            streamWriter = fileInfo.CreateText()
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
          Finally
            If streamWriter IsNot Nothing Then
              streamWriter.Dispose()
            End If
          End Try
        End Sub

        Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulG, ByRef exception As System.Exception) As Boolean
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

        Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulG) As Boolean
          Dim exception As System.Exception = Nothing
          Return LoadFromFile(fileName, obj, exception)
        End Function

        ''' <summary>
        ''' Reads the whole file as text and then parses it through the string overload of
        ''' Deserialize.
        ''' </summary>
        Public Shared Function LoadFromFile(fileName As String) As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulG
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
    
    '''<remarks/>
        <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>  _
<System.SerializableAttribute()>  _
<System.ComponentModel.DesignerCategoryAttribute("code")>  _
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulH
    
    ''' <summary>
    ''' Flag set by the herausgabeWertpapiere setter; the constructor bypasses the setter, so it
    ''' starts as False.
    ''' </summary>
    Private _shouldSerializeherausgabeWertpapiere As Boolean
    
    ''' <summary>
    ''' Flag set by the bankschliessfach setter; it also starts as False because the constructor
    ''' writes the field directly.
    ''' </summary>
    Private _shouldSerializebankschliessfach As Boolean
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public Property modulNr() As String
        Get
            ' Module number kept as positiveInteger text, written only when it is not empty.
            Return Me.mmodulNr
        End Get
        Set
            Me.mmodulNr = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property pfaendungGirokonto() As String
        Get
            ' Starts with the first of four numbered default clause texts set in the constructor.
            Return Me.mpfaendungGirokonto
        End Get
        Set
            Me.mpfaendungGirokonto = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property pfaendungSparguthabenFestgeldkonto() As String
        Get
            ' Holds the second numbered default clause text until it is replaced.
            Return Me.mpfaendungSparguthabenFestgeldkonto
        End Get
        Set
            Me.mpfaendungSparguthabenFestgeldkonto = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property darlehensvaluta() As String
        Get
            ' Holds the third numbered default clause text until it is replaced.
            Return Me.mdarlehensvaluta
        End Get
        Set
            Me.mdarlehensvaluta = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("pfaendungWertpapierkonto.gegenkonto")>  _
    Public Property pfaendungWertpapierkontogegenkonto() As String
        Get
            ' Written under the dotted element name pfaendungWertpapierkonto.gegenkonto; its
            ' default is the fourth clause text.
            Return Me.mpfaendungWertpapierkontogegenkonto
        End Get
        Set
            Me.mpfaendungWertpapierkontogegenkonto = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property bankschliessfach() As Boolean
        Get
            ' Defaults to True from the constructor and is always written by the serializer.
            Return Me.mbankschliessfach
        End Get
        Set
            Me.mbankschliessfach = value
            Me._shouldSerializebankschliessfach = true
        End Set
    End Property
    
    '''<remarks/>
    Public Property herausgabeWertpapiere() As Boolean
        Get
            ' Defaults to True, like bankschliessfach, and is also always written.
            Return Me.mherausgabeWertpapiere
        End Get
        Set
            Me.mherausgabeWertpapiere = value
            Me._shouldSerializeherausgabeWertpapiere = true
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("beschreibung.sonstigeAnsprueche")>  _
    Public Property beschreibungsonstigeAnsprueche() As String()
        Get
            ' Each entry is written as its own repeated element, after the fixed members above.
            Return Me.mbeschreibungsonstigeAnsprueche
        End Get
        Set
            Me.mbeschreibungsonstigeAnsprueche = value
        End Set
    End Property
    
    ''' <summary>
    ''' Backing fields; the constructor sets the four clause texts through their properties and the
    ''' two Booleans here directly.
    ''' </summary>
    Private mmodulNr As String
    Private mpfaendungGirokonto As String
    Private mpfaendungSparguthabenFestgeldkonto As String
    Private mdarlehensvaluta As String
    Private mpfaendungWertpapierkontogegenkonto As String
    Private mbankschliessfach As Boolean
    Private mherausgabeWertpapiere As Boolean
    Private mbeschreibungsonstigeAnsprueche() As String
    Private Shared _serializerXml As XmlSerializer

    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
      Get
        If _serializerXml Is Nothing Then
          ' One serializer per class, cached after its first creation.
          _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulH))
        End If
    
        Return _serializerXml
      End Get
    End Property
    
        Public Sub New()
      MyBase.New()
              ' These texts also apply when reading: an input without this element still yields
              ' the default text after Deserialize.
              Me.pfaendungGirokonto = "1. Forderung auf Zahlung der zu Gunsten des Schuldners bestehenden Guthaben seiner sämtlichen Zahlungskonten bei diesen Kreditinstituten einschließlich der Ansprüche auf Gutschrift der eingehenden Beträge; mitgepfändet wird die angebliche (gegenwärtige und künftige) Forderung des Schuldners an den Drittschuldner auf Auszahlung eines vereinbarten Dispositionskredits ('offene Kreditlinie'), soweit der Schuldner den Kredit in Anspruch nimmt"
      Me.pfaendungSparguthabenFestgeldkonto = "2. Forderung auf Auszahlung des Guthabens und der bis zum Tag der Auszahlung aufgelaufenen Zinsen sowie das Recht auf fristgerechte bzw. vorzeitige Kündigung der für ihn geführten Sparguthaben und/oder Festgeldkonten"
      Me.darlehensvaluta = "3. Forderung auf Auszahlung der bereitgestellten, noch nicht abgerufenen Darlehensvaluta aus einem Kreditgeschäft, wenn es sich nicht um zweckgebundene Ansprüche handelt"
      Me.pfaendungWertpapierkontogegenkonto = "4. Forderung auf Zahlung aus dem zum Wertpapierkonto gehörenden Gegenkonto, auf dem die Zinsgutschriften für die festverzinslichen Wertpapiere gutgeschrieben sind"
              ' Writing the fields directly leaves both explicit-assignment flags False, but both
              ' Booleans are still written because their ShouldSerialize checks ignore the flags.
              Me.mbankschliessfach = true
      Me.mherausgabeWertpapiere = true
        End Sub
       Public Overridable Function ShouldSerializebankschliessfach() As Boolean
          ' Always True because a boxed Boolean never equals Nothing, so this element is written
          ' even when the value is False.
          Return Not [Object].Equals(mbankschliessfach, Nothing)
        End Function
        Public Overridable Function ShouldSerializeherausgabeWertpapiere() As Boolean
          Return Not [Object].Equals(mherausgabeWertpapiere, Nothing)
        End Function
        Public Overridable Function ShouldSerializemodulNr() As Boolean
          ' Returns False for Nothing or "", so a new object writes no modulNr element.
          Return If(String.IsNullOrEmpty(modulNr), False, True)
        End Function
        Public Overridable Function ShouldSerializepfaendungGirokonto() As Boolean
          ' Setting this text to "" or Nothing drops the element from the output; otherwise the
          ' default text is written.
          Return If(String.IsNullOrEmpty(pfaendungGirokonto), False, True)
        End Function
        Public Overridable Function ShouldSerializepfaendungSparguthabenFestgeldkonto() As Boolean
          ' Same rule as above: an empty string means the element is left out.
          Return If(String.IsNullOrEmpty(pfaendungSparguthabenFestgeldkonto), False, True)
        End Function
        Public Overridable Function ShouldSerializedarlehensvaluta() As Boolean
          Return If(String.IsNullOrEmpty(darlehensvaluta), False, True)
        End Function
        Public Overridable Function ShouldSerializepfaendungWertpapierkontogegenkonto() As Boolean
          Return If(String.IsNullOrEmpty(pfaendungWertpapierkontogegenkonto), False, True)
        End Function

       ''' <summary>
       ''' Same string round-trip as in the classes above, using this class's own serializer.
       ''' </summary>
       Public Overridable Function Serialize() As String
          Dim sr As StreamReader = Nothing
          Dim ms As MemoryStream = Nothing

          Try
            ms = New MemoryStream()
            Dim settings As XmlWriterSettings = New XmlWriterSettings()
            settings.Indent = true
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = true
            Dim writer As XmlWriter = XmlWriter.Create(ms, settings)
                          SerializerXml.Serialize(writer, Me)
            ms.Seek(0, SeekOrigin.Begin)
            sr = New StreamReader(ms)
            Return sr.ReadToEnd()
          Finally
            If sr IsNot Nothing Then
              sr.Dispose()
            End If

            If ms IsNot Nothing Then
              ms.Dispose()
            End If
          End Try
        End Function

        ''' <summary>
        ''' On failure obj stays Nothing and exception holds the error.
        ''' </summary>
        Public Shared Function Deserialize(input As String, ByRef obj As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulH, ByRef exception As System.Exception) As Boolean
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

        Public Shared Function Deserialize(input As String, ByRef obj As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulH) As Boolean
          Dim exception As System.Exception = Nothing
          Return Deserialize(input, obj, exception)
    End Function

        Public Shared Function Deserialize(input As String) As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulH
          Dim sr As StringReader = Nothing
          Try
            sr = New StringReader(input)
            ' Elements that are present replace the constructor defaults; absent ones keep them.
            Return DirectCast(SerializerXml.Deserialize(XmlReader.Create(sr)), TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulH)
          Finally
            If sr IsNot Nothing Then
              sr.Dispose()
            End If
          End Try
        End Function

        Public Shared Function Deserialize(s As Stream) As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulH
          ' Reads from the stream's current position and leaves the stream open.
          Return DirectCast(SerializerXml.Deserialize(s), TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulH)
        End Function

        Public Overridable Function SaveToFile(fileName As String, ByRef exception As System.Exception) As Boolean
          exception = Nothing
          Try
            SaveToFile(fileName)
            Return True
          Catch e As System.Exception
          exception = e
          Return False
          End Try
        End Function

        ''' <summary>
        ''' Overwrites any existing file with the indented XML and a trailing line break.
        ''' </summary>
        Public Overridable Sub SaveToFile(fileName As String)
          Dim streamWriter As StreamWriter = Nothing
          Try
            Dim xmlString As String = Serialize()
            Dim fileInfo As FileInfo = New FileInfo(fileName)
            streamWriter = fileInfo.CreateText()
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
          Finally
            If streamWriter IsNot Nothing Then
              streamWriter.Dispose()
            End If
          End Try
        End Sub

        Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulH, ByRef exception As System.Exception) As Boolean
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

        Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulH) As Boolean
          Dim exception As System.Exception = Nothing
          Return LoadFromFile(fileName, obj, exception)
        End Function

        ''' <summary>
        ''' Throws if the file is missing; the Boolean overloads turn that into False and an
        ''' exception.
        ''' </summary>
        Public Shared Function LoadFromFile(fileName As String) As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulH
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
    
