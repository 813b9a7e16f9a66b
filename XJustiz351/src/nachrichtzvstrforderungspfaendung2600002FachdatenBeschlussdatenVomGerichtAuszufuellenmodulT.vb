'''<summary>
'''mögliche für das Gericht relevante Beschlussdaten
'''</summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenVomGerichtAuszufuellenmodulT
    
    ''' <summary>
    ''' The only data field. It starts as Nothing, so a new instance serializes with no
    ''' freitextfeld.beschluss element.
    ''' </summary>
    Private mfreitextfeldbeschluss As String
    
    '''<summary>
    '''Gericht hat eine freitextliche Erklärung aufgenommen bzw. sich für freitextliche Erklärungen entschieden.
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute("freitextfeld.beschluss")>  _
    Public Property freitextfeldbeschluss() As String
        Get
            Return Me.mfreitextfeldbeschluss
        End Get
        Set
            Me.mfreitextfeldbeschluss = value
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            ' The first access builds the serializer for this type and stores it in
            ' _serializerXml. Every later Serialize and Deserialize call reuses it.
            If (nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenVomGerichtAuszufuellenmodulT._serializerXml Is Nothing) Then
                nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenVomGerichtAuszufuellenmodulT._serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenVomGerichtAuszufuellenmodulT))
            End If
            Return nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenVomGerichtAuszufuellenmodulT._serializerXml
        End Get
    End Property
    
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    ''' <summary>
    ''' Nothing and "" are both left out of the XML. For example, if you assign "" and save, the
    ''' loaded instance holds Nothing, because the element is missing and the field has no
    ''' initializer.
    ''' </summary>
    Public Overridable Function ShouldSerializefreitextfeldbeschluss() As Boolean
        Return Not (String.IsNullOrEmpty(Me.freitextfeldbeschluss))
    End Function
    
    ''' <summary>
    ''' Returns the instance as indented XML text, with each attribute on its own line, built
    ''' through a memory stream.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim reader As System.IO.StreamReader = Nothing
        Dim ms As System.IO.MemoryStream = Nothing
        Dim returnValue As String
        Try 
            ms = New System.IO.MemoryStream
            Dim xws As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings
            xws.Indent = true
            xws.IndentChars = "  "
            xws.NewLineOnAttributes = true
            Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, xws)
            SerializerXml.Serialize(writer, Me)
            ' Seeks back to the start so that ReadToEnd returns everything the serializer wrote.
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            reader = New System.IO.StreamReader(ms)
            returnValue = reader.ReadToEnd
        Finally
            ' Disposal runs even if serialization throws, and the exception then reaches the
            ' caller unchanged.
            If (Not (reader) Is Nothing) Then
                reader.Dispose
            End If
            If (Not (ms) Is Nothing) Then
                ms.Dispose
            End If
        End Try
        Return returnValue
    End Function
    
    ''' <summary>
    ''' Catches every exception from the parsing overload and reports it through the ByRef
    ''' arguments, returning False with obj set to Nothing.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenVomGerichtAuszufuellenmodulT, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = Deserialize(input)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Discards the exception detail, so callers only learn whether parsing succeeded.
    ''' </summary>
    Public Shared Function Deserialize([input] As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenVomGerichtAuszufuellenmodulT) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize([input], obj, exception)
    End Function
    
    ''' <summary>
    ''' The throwing variant that the wrapper overloads call. Nothing input, or XML that does not
    ''' match this type, raises an exception.
    ''' </summary>
    Public Shared Function Deserialize([input] As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenVomGerichtAuszufuellenmodulT
        Dim stringReader As System.IO.StringReader = Nothing
        Try 
            stringReader = New System.IO.StringReader([input])
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)),nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenVomGerichtAuszufuellenmodulT)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Reads the stream from its current position and leaves it open after the call.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenVomGerichtAuszufuellenmodulT
        Return CType(SerializerXml.Deserialize(s),nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenVomGerichtAuszufuellenmodulT)
    End Function
    
    ''' <summary>
    ''' Reports a failed save as False with the exception rather than throwing it.
    ''' </summary>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try 
            SaveToFile(fileName)
            Return true
        Catch e As System.Exception
            exception = e
            Return false
        End Try
    End Function
    
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try 
            ' The XML text is complete before the file is touched, so a serialization error does
            ' not truncate an existing file.
            Dim xmlString As String = Serialize
            Dim fileInfo As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            ' Creates the file or replaces an existing one.
            streamWriter = fileInfo.CreateText
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' Follows the same pattern as the Deserialize overload with an exception output, but reads
    ''' from a file path.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenVomGerichtAuszufuellenmodulT, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = LoadFromFile(fileName)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenVomGerichtAuszufuellenmodulT) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Reads the entire file, closes it, and then parses the text with Deserialize(String).
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenVomGerichtAuszufuellenmodulT
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try 
            file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(file)
            ' The complete text is read first, so the file is closed before deserialization begins
            ' and stays free if parsing fails.
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            Return Deserialize(xmlString)
        Finally
            If (Not (file) Is Nothing) Then
                file.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
End Class
