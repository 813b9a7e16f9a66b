''' <remarks/>
<System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.xjustiz.de"),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>  _
Partial Public Class TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulF
    
    ''' <summary>
    ''' Module number stored as text and tagged with schema type positiveInteger. Nothing or empty
    ''' keeps it out of the output.
    ''' </summary>
    Private mmodulNr As String
    
    ''' <summary>
    ''' Nested selection object. While it is Nothing, ShouldSerializeauswahl_sozialtraeger
    ''' suppresses its element.
    ''' </summary>
    Private mauswahl_sozialtraeger As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulFAuswahl_sozialtraeger
    
    ''' <summary>
    ''' Unlike the preset wording fields of the E module, this field starts as Nothing. A new
    ''' instance therefore writes only what has been assigned.
    ''' </summary>
    Private mbezeichnungDerGeldleistung As String
    
    ''' <summary>
    ''' Free-text number field with no format check here. Empty or Nothing omits it from the XML.
    ''' </summary>
    Private mkontoOderVersicherungsOderMitgliedsNummer As String
    
    ''' <summary>
    ''' Optional list; each entry is written as one beschreibung.sonstigeAnsprueche element. There
    ''' is no ShouldSerialize method for it, so the serializer's default array handling applies.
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
    Public Property auswahl_sozialtraeger() As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulFAuswahl_sozialtraeger
        Get
            Return Me.mauswahl_sozialtraeger
        End Get
        Set
            Me.mauswahl_sozialtraeger = Value
        End Set
    End Property
    
    ''' <remarks/>
    Public Property bezeichnungDerGeldleistung() As String
        Get
            Return Me.mbezeichnungDerGeldleistung
        End Get
        Set
            Me.mbezeichnungDerGeldleistung = Value
        End Set
    End Property
    
    ''' <remarks/>
    Public Property kontoOderVersicherungsOderMitgliedsNummer() As String
        Get
            Return Me.mkontoOderVersicherungsOderMitgliedsNummer
        End Get
        Set
            Me.mkontoOderVersicherungsOderMitgliedsNummer = Value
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
    ''' Caches one serializer for this type after the first call. All serialize and deserialize
    ''' paths below go through it.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulF))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Backing field for SerializerXml, shared by all instances.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    ''' <summary>
    ''' Object.Equals with Nothing is True only when the field is unset, so the negation lets the
    ''' element through only when an object is assigned.
    ''' </summary>
    Public Overridable Function ShouldSerializeauswahl_sozialtraeger() As Boolean
        Return Not [Object].Equals(mauswahl_sozialtraeger, Nothing)
    End Function
    
    ''' <summary>
    ''' For example, modulNr = Nothing returns False and the element is skipped, while "1" returns
    ''' True.
    ''' </summary>
    Public Overridable Function ShouldSerializemodulNr() As Boolean
        Return Not [String].IsNullOrEmpty(modulNr)
    End Function
    
    ''' <summary>
    ''' An empty benefit name is treated like a missing one and not written.
    ''' </summary>
    Public Overridable Function ShouldSerializebezeichnungDerGeldleistung() As Boolean
        Return Not [String].IsNullOrEmpty(bezeichnungDerGeldleistung)
    End Function
    
    ''' <summary>
    ''' Same empty check as the other text members, applied to the number field.
    ''' </summary>
    Public Overridable Function ShouldSerializekontoOderVersicherungsOderMitgliedsNummer() As Boolean
        Return Not [String].IsNullOrEmpty(kontoOderVersicherungsOderMitgliedsNummer)
    End Function
    
    ''' <summary>
    ''' Serializes into a MemoryStream with two-space indentation and attributes on separate lines,
    ''' then reads the bytes back as a string.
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
            ' Seeks back to the start before reading. Without it, the result would be empty.
            memStream.Seek(0, System.IO.SeekOrigin.[Begin])
            reader = New System.IO.StreamReader(memStream)
            Ergebnis = reader.ReadToEnd()
        Finally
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
    ''' Safe-call wrapper. obj and exception are cleared first, then set from the outcome of
    ''' Deserialize(String).
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulF, ByRef exception As System.Exception) As Boolean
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
    ''' Drops the exception details, so only the Boolean shows whether parsing worked.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulF) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Throws on Nothing input or on XML that does not match this type. The StringReader is
    ''' disposed in every case.
    ''' </summary>
    Public Shared Function Deserialize(input As String) As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulF
        Dim stringReader As System.IO.StringReader = Nothing
        Try
            stringReader = New System.IO.StringReader(input)
            Return DirectCast(SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)), TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulF)
        Finally
            If stringReader IsNot Nothing Then
                stringReader.Dispose()
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Leaves the stream's position and lifetime to the caller and reads from wherever the stream
    ''' currently stands.
    ''' </summary>
    Public Shared Function Deserialize(s As System.IO.Stream) As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulF
        Return DirectCast(SerializerXml.Deserialize(s), TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulF)
    End Function
    
    ''' <summary>
    ''' Converts any failure of SaveToFile(String) into a False result plus the caught exception.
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
    ''' Produces the XML before opening the file, then overwrites or creates the target, and
    ''' WriteLine ends it with a line break.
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
    ''' Clears outputs first, so after a False result obj is Nothing and exception holds the cause.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulF, ByRef exception As System.Exception) As Boolean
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
    ''' Two-argument form that ignores the error object.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulF) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Opens the file read-only; a missing path throws. The full text then goes to
    ''' Deserialize(String).
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String) As TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulF
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            ' Closing early releases the file before parsing begins. The Finally block covers the
            ' case where reading fails.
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
