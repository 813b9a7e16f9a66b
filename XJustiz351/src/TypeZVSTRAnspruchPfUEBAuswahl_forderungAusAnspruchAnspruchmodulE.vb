''' <remarks/>
<System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.xjustiz.de"),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>  _
Partial Public Class TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulE
    
    ''' <summary>
    ''' Module number held as text. The attribute marks its XML schema type as positiveInteger, but
    ''' the setter accepts any string. ShouldSerializemodulNr leaves the element out of the output
    ''' when the value is Nothing or empty.
    ''' </summary>
    Private mmodulNr As String
    
    ''' <summary>
    ''' Preset to fixed claim wording, so a new instance already writes this element. After
    ''' Deserialize it keeps this text whenever the XML lacks the element, because the field
    ''' initializer runs before the serializer fills members. To leave the element out, set the
    ''' property to Nothing or to an empty string.
    ''' </summary>
    Private marbeitseinkommenUndSachbezuege As String = "1. Forderung auf Zahlung des gesamten gegenwärtigen und künftigen Arbeitseinkommens (einschließlich des Geldwertes von Sachbezügen)"
    
    ''' <summary>
    ''' Nested refund-claim object with no default. It stays Nothing until it is assigned, and while
    ''' it is Nothing its element is not written.
    ''' </summary>
    Private merstattungsanspruchjahresausgleich As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulEErstattungsanspruchjahresausgleich
    
    ''' <summary>
    ''' Follows the same preset pattern as the first wording field. The text is present on new
    ''' instances and on deserialized ones whose XML lacks this element, and an empty value drops
    ''' it.
    ''' </summary>
    Private mkurzarbeitergeld As String = "3. Forderung auf Zahlung des Kurzarbeitergeldes"
    
    ''' <summary>
    ''' Each array entry becomes its own repeated beschreibung.sonstigeAnsprueche element. No
    ''' ShouldSerialize method covers this member, so its output follows the serializer's default
    ''' array handling.
    ''' </summary>
    Private mbeschreibungsonstigeAnsprueche() As String
    
    ''' <remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public Property modulNr() As String
        Get
            Return Me.mmodulNr
        End Get
        Set
            Me.mmodulNr = Value
        End Set
    End Property
    
    ''' <remarks/>
    Public Property arbeitseinkommenUndSachbezuege() As String
        Get
            Return Me.marbeitseinkommenUndSachbezuege
        End Get
        Set
            Me.marbeitseinkommenUndSachbezuege = Value
        End Set
    End Property
    
    ''' <remarks/>
    <System.Xml.Serialization.XmlElementAttribute("erstattungsanspruch.jahresausgleich")>  _
    Public Property erstattungsanspruchjahresausgleich() As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulEErstattungsanspruchjahresausgleich
        Get
            Return Me.merstattungsanspruchjahresausgleich
        End Get
        Set
            Me.merstattungsanspruchjahresausgleich = Value
        End Set
    End Property
    
    ''' <remarks/>
    Public Property kurzarbeitergeld() As String
        Get
            Return Me.mkurzarbeitergeld
        End Get
        Set
            Me.mkurzarbeitergeld = Value
        End Set
    End Property
    
    ''' <remarks/>
    <System.Xml.Serialization.XmlElementAttribute("beschreibung.sonstigeAnsprueche")>  _
    Public Property beschreibungsonstigeAnsprueche() As String()
        Get
            Return Me.mbeschreibungsonstigeAnsprueche
        End Get
        Set
            Me.mbeschreibungsonstigeAnsprueche = Value
        End Set
    End Property
    
    # Region "Serialize/Deserialize"
    
    ''' <summary>
    ''' Creates the serializer on first access and caches it in the shared field, so every later
    ''' Serialize and Deserialize call on this type reuses the same instance.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulE))
            End If
            Return _serializerXml
        End Get
    End Property
    
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    ''' <summary>
    ''' XmlSerializer finds this method through the ShouldSerialize-plus-property-name pattern.
    ''' Returning False omits the element from the output.
    ''' </summary>
    Public Overridable Function ShouldSerializeerstattungsanspruchjahresausgleich() As Boolean
        Return Not [Object].Equals(merstattungsanspruchjahresausgleich, Nothing)
    End Function
    
    ''' <summary>
    ''' For example, modulNr = "" returns False and no modulNr element is written, while "3" returns
    ''' True.
    ''' </summary>
    Public Overridable Function ShouldSerializemodulNr() As Boolean
        Return Not [String].IsNullOrEmpty(modulNr)
    End Function
    
    Public Overridable Function ShouldSerializearbeitseinkommenUndSachbezuege() As Boolean
        Return Not [String].IsNullOrEmpty(arbeitseinkommenUndSachbezuege)
    End Function
    
    Public Overridable Function ShouldSerializekurzarbeitergeld() As Boolean
        Return Not [String].IsNullOrEmpty(kurzarbeitergeld)
    End Function
    
    ''' <summary>
    ''' Writes this instance as indented XML into an in-memory stream, using two-space indentation
    ''' and one line per attribute. It then reads that stream back into the returned string.
    ''' </summary>
    Public Overridable Function Serialize() As [String]
        Dim Ergebnis As String
        Dim reader As System.IO.StreamReader = Nothing
        Dim memStream As System.IO.MemoryStream = Nothing
        Try
            memStream = New System.IO.MemoryStream()
            Dim settings As New System.Xml.XmlWriterSettings()
            settings.Indent = True
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = True
            Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(memStream, settings)
    
            SerializerXml.Serialize(writer, Me)
            ' The position sits at the end after writing. Without this rewind, ReadToEnd would
            ' return an empty string.
            memStream.Seek(0, System.IO.SeekOrigin.[Begin])
            reader = New System.IO.StreamReader(memStream)
            Ergebnis = reader.ReadToEnd()
        Finally
            ' Disposing the reader also closes memStream, so the following Dispose has no further
            ' effect.
            If reader IsNot Nothing Then
                reader.Dispose()
            End If
            If memStream IsNot Nothing Then
                memStream.Dispose()
            End If
        End Try
        Return Ergebnis
    End Function
    
    ''' <summary>
    ''' Both outputs are reset first. On failure, obj is Nothing, exception carries the error and
    ''' the result is False. On success, exception stays Nothing.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulE, ByRef exception As System.Exception) As Boolean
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
    ''' Same path as the three-argument overload, but the exception is dropped, so the Boolean is
    ''' the only failure signal.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulE) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' A Nothing input makes the StringReader constructor throw. Malformed XML, or XML whose root
    ''' does not match this type, surfaces as the serializer's InvalidOperationException.
    ''' </summary>
    Public Shared Function Deserialize(input As String) As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulE
        Dim stringReader As System.IO.StringReader = Nothing
        Try
            stringReader = New System.IO.StringReader(input)
            Return DirectCast(SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)), TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulE)
        Finally
            If stringReader IsNot Nothing Then
                stringReader.Dispose()
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Reads from the stream's current position and neither rewinds nor disposes it. The caller
    ''' owns the stream.
    ''' </summary>
    Public Shared Function Deserialize(s As System.IO.Stream) As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulE
        Return DirectCast(SerializerXml.Deserialize(s), TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulE)
    End Function
    
    ''' <summary>
    ''' Any error from serializing, creating or writing the file comes back through exception, with
    ''' a result of False.
    ''' </summary>
    Public Overridable Function SaveToFile(fileName As String, ByRef exception As System.Exception) As Boolean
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
    ''' Serialization runs before the file is opened, so a serialization error leaves any existing
    ''' file untouched. CreateText then creates or overwrites the file, and WriteLine adds a
    ''' trailing line break after the XML.
    ''' </summary>
    Public Overridable Sub SaveToFile(fileName As String)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize()
            Dim fileInfo As New System.IO.FileInfo(fileName)
            streamWriter = fileInfo.CreateText()
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            If streamWriter IsNot Nothing Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' Resets obj and exception before loading, so callers can test either of them after a False
    ''' result.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulE, ByRef exception As System.Exception) As Boolean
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
    
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulE) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Opens an existing file read-only, so a missing file throws. It reads the whole text and
    ''' hands it to Deserialize(String), so files and strings share one parsing path.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String) As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulE
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            ' Closing before parsing releases the file handle early. The Finally block still
            ' disposes both objects if reading throws.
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
    
    # End Region
    
End Class
