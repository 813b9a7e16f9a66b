''' <remarks/>
<System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.xjustiz.de"),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>  _
Partial Public Class TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulEErstattungsanspruchjahresausgleich
    
    ''' <summary>
    ''' Preset wording that points to the separate start-year element. It is present on new
    ''' instances and survives Deserialize when the XML omits it. Set it to Nothing or empty to drop
    ''' the element.
    ''' </summary>
    Private merstattungsanspruchbezeichnung As String = "2. Forderung auf Auszahlung des als Überzahlung jeweils auszugleichenden Erstattungsbetrages aus dem durchgeführten Lohnsteuer-Jahresausgleich sowie aus dem Kirchenlohnsteuer-Jahresausgleich für das Kalenderjahr (siehe Folgeelement 'erstattungsanspruch.abKalenderjahr') und für alle folgenden Kalenderjahre"
    
    ''' <summary>
    ''' Start year held as text with XML schema type gYear. It has no default, so nothing is written
    ''' until it is set.
    ''' </summary>
    Private merstattungsanspruchabKalenderjahr As String
    
    ''' <remarks/>
    <System.Xml.Serialization.XmlElementAttribute("erstattungsanspruch.bezeichnung")>  _
    Public Property erstattungsanspruchbezeichnung() As String
        Get
            Return Me.merstattungsanspruchbezeichnung
        End Get
        Set
            Me.merstattungsanspruchbezeichnung = Value
        End Set
    End Property
    
    ''' <remarks/>
    <System.Xml.Serialization.XmlElementAttribute("erstattungsanspruch.abKalenderjahr", DataType:="gYear")>  _
    Public Property erstattungsanspruchabKalenderjahr() As String
        Get
            Return Me.merstattungsanspruchabKalenderjahr
        End Get
        Set
            Me.merstattungsanspruchabKalenderjahr = Value
        End Set
    End Property
    
    # Region "Serialize/Deserialize"
    
    ''' <summary>
    ''' Lazily creates the serializer for this nested type and caches it. It is independent of the
    ''' serializer cached by the parent module class.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulEErstattungsanspruchjahresausgleich))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Shared across all instances of this type. It is filled on the first SerializerXml access.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    ''' <summary>
    ''' Returns False for Nothing or "", which tells XmlSerializer to skip the wording element.
    ''' </summary>
    Public Overridable Function ShouldSerializeerstattungsanspruchbezeichnung() As Boolean
        Return Not [String].IsNullOrEmpty(erstattungsanspruchbezeichnung)
    End Function
    
    ''' <summary>
    ''' An unset start year gives False, so no empty gYear element appears in the XML.
    ''' </summary>
    Public Overridable Function ShouldSerializeerstattungsanspruchabKalenderjahr() As Boolean
        Return Not [String].IsNullOrEmpty(erstattungsanspruchabKalenderjahr)
    End Function
    
    ''' <summary>
    ''' Produces this object alone as an indented XML document with its own root element, separate
    ''' from any parent module that embeds it.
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
            ' Rewinding is required because the writer leaves the position at the end. Reading
            ' from there yields nothing.
            memStream.Seek(0, System.IO.SeekOrigin.[Begin])
            reader = New System.IO.StreamReader(memStream)
            Ergebnis = reader.ReadToEnd()
        Finally
            If reader IsNot Nothing Then
                reader.Dispose()
            End If
            ' The reader has already closed this stream, so disposing it again changes nothing.
            If memStream IsNot Nothing Then
                memStream.Dispose()
            End If
        End Try
        Return Ergebnis
    End Function
    
    ''' <summary>
    ''' Clears both ByRef outputs before trying, so a failed parse reliably yields obj = Nothing and
    ''' a non-Nothing exception.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulEErstattungsanspruchjahresausgleich, ByRef exception As System.Exception) As Boolean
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
    ''' Convenience overload that discards the error details and reports only success or failure.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulEErstattungsanspruchjahresausgleich) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Wraps the text in a StringReader and an XmlReader. The cast expects the document root to map
    ''' to this nested type, and a mismatch throws.
    ''' </summary>
    Public Shared Function Deserialize(input As String) As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulEErstattungsanspruchjahresausgleich
        Dim stringReader As System.IO.StringReader = Nothing
        Try
            stringReader = New System.IO.StringReader(input)
            Return DirectCast(SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)), TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulEErstattungsanspruchjahresausgleich)
        Finally
            If stringReader IsNot Nothing Then
                stringReader.Dispose()
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Deserializes directly from the caller's stream at its current position and leaves the stream
    ''' open for the caller to close.
    ''' </summary>
    Public Shared Function Deserialize(s As System.IO.Stream) As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulEErstattungsanspruchjahresausgleich
        Return DirectCast(SerializerXml.Deserialize(s), TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulEErstattungsanspruchjahresausgleich)
    End Function
    
    ''' <summary>
    ''' Catches every exception thrown by SaveToFile(String) and returns it instead of propagating
    ''' it.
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
    ''' Builds the XML string before touching the file. The file is then created or replaced, and a
    ''' newline follows the XML.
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
    ''' Outputs are reset before loading. A False result always comes with obj = Nothing and the
    ''' captured exception.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulEErstattungsanspruchjahresausgleich, ByRef exception As System.Exception) As Boolean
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
    
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulEErstattungsanspruchjahresausgleich) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Uses FileMode.Open, so the file must already exist. The text is read completely and parsed
    ''' through Deserialize(String).
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String) As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulEErstattungsanspruchjahresausgleich
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            ' Closes both objects before parsing to free the file early. The Finally block
            ' disposes them if ReadToEnd throws.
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
