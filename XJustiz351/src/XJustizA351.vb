' Holds a euro amount and a text for one claim share and maps them to the hoehe.inEuro and
' hauptforderungen elements in the XJustiz namespace using the standard XmlSerializer. The two
' ShouldSerialize methods decide which elements appear. The amount is written only after its
' setter has run, and the text only when it is not empty. Serialize and SaveToFile take data from
' object to string to file, while the Deserialize and LoadFromFile overloads take it from file to
' string to object, and all of them share one lazily built serializer. The overloads with ByRef
' obj and exception wrap the throwing versions and report failure as False.
Imports System
Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO

''' <summary>
''' Comment: Hauptforderung	M
'''     <hoehe>
'''       <inEuro>Text</inEuro>
'''     </hoehe>
'''     <hauptforderungen>Text</hauptforderungen>
'''   </xs:documentation>
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenForderungAnteilsarthauptforderungen
    
    ''' <summary>
    ''' The dotted name is written literally as one element name, not as a nested hoehe/inEuro pair.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("hoehe.inEuro")>
    Public Property hoeheinEuro() As Decimal
        Get
            Return Me.mhoeheinEuro
        End Get
        Set
            Me.mhoeheinEuro = value
            ' Any assignment sets the flag, 0 included, so setting 0 writes
            ' <hoehe.inEuro>0</hoehe.inEuro>, while never setting it leaves the element out.
            ' XmlSerializer also assigns through this setter when it reads the element, so a
            ' loaded amount is written again on the next Serialize.
            Me._shouldSerializehoeheinEuro = true
        End Set
    End Property
    
    ''' <summary>
    ''' No flag here: whether the text is written depends only on its content.
    ''' </summary>
    Public Property hauptforderungen() As String
        Get
            Return Me.mhauptforderungen
        End Get
        Set
            Me.mhauptforderungen = value
        End Set
    End Property
    
    ''' <summary>
    ''' Built on first access and cached in the shared field, so every instance and every static
    ''' Deserialize call reuses one serializer instead of building a new one, which is comparatively
    ''' expensive.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenForderungAnteilsarthauptforderungen))
            End If
            Return _serializerXml
        End Get
    End Property
    
    'NOTE: The generated procedure may be disabled if the parent property is set to disabled
    Public Overridable Function ShouldSerializehoeheinEuro() As Boolean 
        ' -- XJustiz Required:False Nillable:False
        Return Me._shouldSerializehoeheinEuro
    End Function 
    
    'NOTE: The generated procedure may be disabled if the parent property is set to disabled
    Public Overridable Function ShouldSerializehauptforderungen() As Boolean 
        ' -- XJustiz Required:False Nillable:False
        Return (String.IsNullOrEmpty(Me.hauptforderungen) = false)
    End Function 
    
    ''' <summary>
    ''' This method is used to serialize the object instance to the XML equivalent in a string
    ''' </summary>
    Public Overridable Function Serialize() As String
        ' Builds the XML in a memory stream and then reads it back as a string. The settings
        ' indent with two spaces and put each attribute on its own line, and by default add an XML
        ' declaration and encode as UTF-8.
        Dim xml As String = Nothing
        Dim streamReader As StreamReader = Nothing
        Dim memoryStream As MemoryStream = Nothing
        Try 
            memoryStream = New MemoryStream
            Dim xmlWriterSettings As XmlWriterSettings = New XmlWriterSettings
            xmlWriterSettings.Indent = true
            xmlWriterSettings.IndentChars = "  "
            xmlWriterSettings.NewLineOnAttributes = true 
            Dim xmlTextWriter As XmlWriter = XmlWriter.Create(memoryStream, xmlWriterSettings)
            ' The serializer consults the ShouldSerialize methods here. A fresh instance yields
            ' only <hauptforderungen>Hauptforderungen</hauptforderungen> inside the root, because
            ' the amount flag is still False.
            SerializerXml.Serialize(xmlTextWriter, Me)
            ' Writing left the position at the end, so without this rewind ReadToEnd would return
            ' an empty string.
            memoryStream.Seek(0, SeekOrigin.Begin)
            streamReader = New StreamReader(memoryStream)
            xml = streamReader.ReadToEnd()
        Finally
            ' Disposing the reader also closes the memory stream, so the second Dispose below has
            ' no further effect.
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose()
            End If
            If (Not (memoryStream) Is Nothing) Then
                memoryStream.Dispose()
            End If
        End Try
        Return xml
    End Function
    
    ''' <summary>
    ''' This method is used to Deserialize the object instance from the XML equivalent in a string
    ''' </summary>
    Public Shared Overloads Function Deserialize(input As String, ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenForderungAnteilsarthauptforderungen, ByRef exception As System.Exception) As Boolean
        ' Both ByRef results are reset first, so on failure obj is Nothing and on success
        ' exception is Nothing.
        exception = Nothing
        obj = Nothing
        Try 
            obj = nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenForderungAnteilsarthauptforderungen.Deserialize(input)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Calls the three-argument form but discards the exception, so the caller only sees True or
    ''' False.
    ''' </summary>
    Public Shared Overloads Function Deserialize(input As String, ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenForderungAnteilsarthauptforderungen) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Throws on bad input. The StringReader is disposed whether parsing succeeds or fails.
    ''' </summary>
    Public Shared Overloads Function Deserialize(input As String) As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenForderungAnteilsarthauptforderungen
        Dim stringReader As StringReader = Nothing
        Try 
            stringReader = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)),nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenForderungAnteilsarthauptforderungen)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose()
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Reads from the stream's current position and leaves the stream open; the caller owns it.
    ''' </summary>
    Public Shared Overloads Function Deserialize(s As Stream) As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenForderungAnteilsarthauptforderungen
        Return CType(SerializerXml.Deserialize(s),nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenForderungAnteilsarthauptforderungen)
    End Function
    
    ''' <summary>
    ''' This method is used to Serialize the object and save it to a file
    ''' </summary>
    Public Overridable Overloads Function SaveToFile(fileName As String, ByRef exception As System.Exception) As Boolean
        ' Follows the same pattern as the Deserialize wrapper: on success exception is Nothing,
        ' and any I/O or serialization error comes back with False.
        exception = Nothing
        Try 
            SaveToFile(fileName)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Overridable Overloads Sub SaveToFile(fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try 
            ' Serialization runs before the file is opened, so a serialization error throws
            ' without touching the file.
            Dim xmlString As String = Serialize
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            ' CreateText creates the file, or truncates an existing one, and writes UTF-8.
            ' WriteLine then adds one line break after the XML.
            streamWriter = xmlFile.CreateText
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' This method is used to deserialize xml data from file into an instance of the object
    ''' </summary>
    Public Shared Overloads Function LoadFromFile(fileName As String, ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenForderungAnteilsarthauptforderungen, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenForderungAnteilsarthauptforderungen.LoadFromFile(fileName)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Overloads Function LoadFromFile(fileName As String, ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenForderungAnteilsarthauptforderungen) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' FileMode.Open throws if the file does not exist. The whole file is read into a string and
    ''' both handles are closed before parsing, so a parse error does not keep the file open.
    ''' </summary>
    Public Shared Overloads Function LoadFromFile(fileName As String) As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenForderungAnteilsarthauptforderungen
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            Return nachrichtzvstrdurchsuchungsanordnung2600001FachdatenBeschlussdatenForderungAnteilsarthauptforderungen.Deserialize(xmlString)
        Finally
            ' Repeats the disposal after the explicit Close calls, which has no effect on closed
            ' objects. After an early error it releases whichever of the two was opened.
            If (Not (file) Is Nothing) Then
                file.Dispose()
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Starts False and turns True on the first hoeheinEuro assignment. Nothing in this class
    ''' resets it, so once the amount is set it stays in the output.
    ''' </summary>
    Dim _shouldSerializehoeheinEuro As Boolean
    ''' <summary>
    ''' Decimal is a value type, so the boxed value is never Nothing and
    ''' ShouldSerializehoeheinEuro returns the set flag instead. An amount that was never set is
    ''' left out.
    ''' </summary>
    Dim mhoeheinEuro As Decimal
    
    ''' <summary>
    ''' Because of this initial text a fresh instance writes the element. Setting it to Nothing or
    ''' an empty string omits it.
    ''' </summary>
    Dim mhauptforderungen As String = "Hauptforderungen"
    
    ''' <summary>
    ''' Cache behind SerializerXml, shared by all instances.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer
    
End Class
