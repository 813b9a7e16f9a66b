Option Strict On
Option Explicit On

Imports System
Imports System.Xml.Serialization
Imports System.Runtime.CompilerServices
Imports System.ComponentModel
Imports System.IO
Imports System.Xml


''' <summary>
''' Carries one Boolean element, zustellungskosten.pfueb, whose value starts as True rather than the
''' Boolean default of False.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenVomGerichtAuszufuellen
    
    Private _shouldSerializezustellungskostenpfueb As Boolean
    
    ''' <summary>
    ''' Backing value for zustellungskostenpfueb; the constructor sets it to True.
    ''' </summary>
    Private mzustellungskostenpfueb As Boolean
    
    Public Sub New()
        MyBase.New
        ' XmlSerializer creates instances through this parameterless constructor and then assigns
        ' only the elements it finds, so parsing XML that lacks zustellungskosten.pfueb leaves the
        ' property True, not False.
        Me.mzustellungskostenpfueb = true
    End Sub
    
    <System.Xml.Serialization.XmlElementAttribute("zustellungskosten.pfueb")>  _
    Public Property zustellungskostenpfueb() As Boolean
        
        Get
            Return Me.mzustellungskostenpfueb
        End Get
        Set
            Me.mzustellungskostenpfueb = value
            _shouldSerializezustellungskostenpfueb = true
        End Set
    End Property
    
    ''' <summary>
    ''' XmlSerializer calls ShouldSerialize&lt;Property&gt; by convention to decide whether to write
    ''' the element. A boxed Boolean never equals Nothing, so for True and for False alike this
    ''' returns True and the element is always written.
    ''' </summary>
    Public Overridable Function ShouldSerializezustellungskostenpfueb() As Boolean
        Return Not (Object.Equals(Me.mzustellungskostenpfueb, Nothing))
    End Function
    
    ''' <summary>
    ''' Builds the serializer on first use and reuses it on every later call. Two threads arriving
    ''' first at the same moment may each build one, and the assignment that lands last is the one
    ''' kept.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New  _
                    System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenVomGerichtAuszufuellen))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Writes the object as XML into memory and reads the bytes back as a string. Indentation is
    ''' two spaces, and each attribute starts on its own line, so the text differs from compact XML
    ''' but parses back the same.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim xmlString As String
        Dim streamReader As StreamReader = Nothing
        Dim memoryStream As MemoryStream = Nothing
        Try
            memoryStream = New MemoryStream
            Dim settings As New XmlWriterSettings With {
                .Indent = True,
                .IndentChars = ("  "),
                .NewLineOnAttributes = True
            }
            Dim xmlWriter As XmlWriter = XmlWriter.Create(memoryStream, settings)
            SerializerXml.Serialize(xmlWriter, Me)
            ' Writing leaves the stream position at its end. Without rewinding to 0, ReadToEnd
            ' would return an empty string.
            memoryStream.Seek(0, System.IO.SeekOrigin.Begin)
            streamReader = New StreamReader(memoryStream)
            xmlString = streamReader.ReadToEnd()
        Finally
            ' Disposing the reader also closes memoryStream, so the second Dispose below is a
            ' no-op. Both checks guard the case where construction failed before the variable was
            ' assigned.
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose()
            End If
            If (Not (memoryStream) Is Nothing) Then
                memoryStream.Dispose()
            End If
        End Try
        Return xmlString
    End Function
    
    ''' <summary>
    ''' Clears obj and exception before trying, so a False result always comes with obj = Nothing
    ''' and the cause in exception. No exception escapes this overload.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String,  _
                                       ByRef obj As  _
                                       nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenVomGerichtAuszufuellen,  _
                                       ByRef exception As System.Exception) As Boolean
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
    ''' Same outcome as the three-argument form, but the caught exception is dropped and only the
    ''' Boolean reports failure.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String,  _
                                       ByRef obj As  _
                                       nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenVomGerichtAuszufuellen) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' A Nothing input makes the StringReader constructor throw ArgumentNullException. Malformed
    ''' XML or an unexpected root element surfaces as InvalidOperationException from the serializer,
    ''' and either exception propagates to the caller.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As  _
        nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenVomGerichtAuszufuellen
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)),  _
                         nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenVomGerichtAuszufuellen)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Reads from the stream's current position and leaves the stream open; the caller keeps
    ''' ownership and must close it.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As  _
        nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenVomGerichtAuszufuellen
        Return CType(SerializerXml.Deserialize(s),  _
                     nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenVomGerichtAuszufuellen)
    End Function
    
    ''' <summary>
    ''' Wraps SaveToFile(String) so that any I/O or serialization error comes back through exception
    ''' with a False result instead of being thrown.
    ''' </summary>
    Public Overridable Function SaveToFile(ByVal fileName As String,  _
                                           ByRef exception As  _
                                           System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    ''' <summary>
    ''' Serialize runs before the file is opened, so a serialization failure leaves an existing file
    ''' untouched. CreateText overwrites any existing file, and WriteLine appends a line break after
    ''' the XML.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize()
            Dim fileInfo As New System.IO.FileInfo(fileName)
            streamWriter = fileInfo.CreateText
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' Clears obj and exception first; on any failure to open, read or parse, obj stays Nothing and
    ''' the method returns False.
    ''' </summary>
    Public Shared Function  _
        LoadFromFile(ByVal fileName As String,  _
                     ByRef obj As  _
                     nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenVomGerichtAuszufuellen,  _
                     ByRef exception As System.Exception) As Boolean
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
    
    Public Shared Function  _
        LoadFromFile(ByVal fileName As String,  _
                     ByRef obj As  _
                     nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenVomGerichtAuszufuellen) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' FileMode.Open requires the file to exist, so a missing path throws FileNotFoundException.
    ''' The whole text is read and both handles are closed before parsing, so the file is not held
    ''' open while Deserialize(String) runs.
    ''' </summary>
    Public Shared Function  _
        LoadFromFile(ByVal fileName As String) As  _
        nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenVomGerichtAuszufuellen
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close
            file.Close
            Return Deserialize(xmlString)
        Finally
            If (Not (file) Is Nothing) Then
                file.Dispose()
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Cache for SerializerXml, shared by all instances of this class but separate from the caches
    ''' of the other classes.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
End Class

''' <summary>
''' Holds two role-number references and a list of module numbers; each reference is written only
''' when it is set.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenWeitereAngabendrittschuldner
    
    ''' <summary>
    ''' Written as ref.drittschuldner; left Nothing until assigned.
    ''' </summary>
    Private mrefdrittschuldner As TypeGDSRefRollennummer
    
    Private mrefschuldner As TypeGDSRefRollennummer
    
    Private mrefmodulNr() As String
    
    <System.Xml.Serialization.XmlElementAttribute("ref.drittschuldner")>  _
    Public Property refdrittschuldner() As  _
        TypeGDSRefRollennummer
        
        Get
            Return Me.mrefdrittschuldner
        End Get
        Set
            Me.mrefdrittschuldner = value
        End Set
    End Property
    
    ''' <summary>
    ''' Returns False when the reference is Nothing, so XmlSerializer omits ref.drittschuldner
    ''' instead of writing an empty element.
    ''' </summary>
    Public Overridable Function ShouldSerializerefdrittschuldner() As Boolean
        Return Not (Object.Equals(Me.mrefdrittschuldner, Nothing))
    End Function
    
    <System.Xml.Serialization.XmlElementAttribute("ref.schuldner")>  _
    Public Property refschuldner() As TypeGDSRefRollennummer
        
        Get
            Return Me.mrefschuldner
        End Get
        Set
            Me.mrefschuldner = value
        End Set
    End Property
    
    ''' <summary>
    ''' Same rule for ref.schuldner: it is written only when a TypeGDSRefRollennummer has been
    ''' assigned.
    ''' </summary>
    Public Overridable Function ShouldSerializerefschuldner() As Boolean
        Return Not (Object.Equals(Me.mrefschuldner, Nothing))
    End Function
    
    ''' <summary>
    ''' Each array entry becomes its own repeated ref.modulNr element, in array order. The entries
    ''' are strings that the attribute marks with the schema type positiveInteger. This property has
    ''' no ShouldSerialize method, so only the serializer's handling of the array controls whether
    ''' anything is written.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("ref.modulNr", DataType:="positiveInteger")>  _
    Public Property refmodulNr() As String()
        
        Get
            Return Me.mrefmodulNr
        End Get
        Set
            Me.mrefmodulNr = value
        End Set
    End Property
    
    ''' <summary>
    ''' Lazily created and cached serializer for this type. Building it is the costly step, so later
    ''' calls reuse the stored instance.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New  _
                    System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenWeitereAngabendrittschuldner))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Produces the indented XML string for this object. The MemoryStream is rewound before reading
    ''' so that the text written so far can be read back.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim xmlString As String
        Dim streamReader As StreamReader = Nothing
        Dim memoryStream As MemoryStream = Nothing
        Try
            memoryStream = New MemoryStream
            Dim settings As New XmlWriterSettings With {
                .Indent = True,
                .IndentChars = ("  "),
                .NewLineOnAttributes = True
            }
            Dim xmlWriter As XmlWriter = XmlWriter.Create(memoryStream, settings)
            SerializerXml.Serialize(xmlWriter, Me)
            memoryStream.Seek(0, System.IO.SeekOrigin.Begin)
            streamReader = New StreamReader(memoryStream)
            xmlString = streamReader.ReadToEnd()
        Finally
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose()
            End If
            If (Not (memoryStream) Is Nothing) Then
                memoryStream.Dispose()
            End If
        End Try
        Return xmlString
    End Function
    
    ''' <summary>
    ''' Resets both out parameters, then delegates to Deserialize(String). Any exception is caught
    ''' and stored, and the method reports success as a Boolean.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String,  _
                                       ByRef obj As  _
                                       nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenWeitereAngabendrittschuldner,  _
                                       ByRef exception As System.Exception) As Boolean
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
    ''' Convenience form of the try-style parse that discards the exception detail.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String,  _
                                       ByRef obj As  _
                                       nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenWeitereAngabendrittschuldner) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Parses from a string through a StringReader wrapped in an XmlReader. Errors are not caught
    ''' here, and the StringReader is disposed whether parsing succeeds or fails.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As  _
        nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenWeitereAngabendrittschuldner
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)),  _
                         nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenWeitereAngabendrittschuldner)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' The caller's stream is neither rewound nor closed; parsing starts wherever its position
    ''' currently is.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As  _
        nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenWeitereAngabendrittschuldner
        Return CType(SerializerXml.Deserialize(s),  _
                     nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenWeitereAngabendrittschuldner)
    End Function
    
    Public Overridable Function SaveToFile(ByVal fileName As String,  _
                                           ByRef exception As  _
                                           System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    ''' <summary>
    ''' The XML is built first and the target file is created only afterwards, replacing any file
    ''' already at that path.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize()
            Dim fileInfo As New System.IO.FileInfo(fileName)
            streamWriter = fileInfo.CreateText
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub
    
    Public Shared Function  _
        LoadFromFile(ByVal fileName As String,  _
                     ByRef obj As  _
                     nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenWeitereAngabendrittschuldner,  _
                     ByRef exception As System.Exception) As Boolean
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
    
    Public Shared Function  _
        LoadFromFile(ByVal fileName As String,  _
                     ByRef obj As  _
                     nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenWeitereAngabendrittschuldner) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Loads the entire file into a string, releases the file, and then parses. Missing files and
    ''' parse errors propagate as exceptions.
    ''' </summary>
    Public Shared Function  _
        LoadFromFile(ByVal fileName As String) As  _
        nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenWeitereAngabendrittschuldner
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close
            file.Close
            Return Deserialize(xmlString)
        Finally
            If (Not (file) Is Nothing) Then
                file.Dispose()
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function
    
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
End Class

''' <summary>
''' A named schema type, Type.ZVSTR.Anspruch.PfUEB, unlike the anonymous types above; it wraps
''' exactly one choice object.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Type.ZVSTR.Anspruch.PfUEB", [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeZVSTRAnspruchPfUEB
    
    Private mauswahl_forderungAusAnspruch As  _
        TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruch
    
    ''' <summary>
    ''' Has no XmlElement attribute, so the serializer names the element after the property itself:
    ''' auswahl_forderungAusAnspruch.
    ''' </summary>
    Public Property auswahl_forderungAusAnspruch() As  _
        TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruch
        
        Get
            Return Me.mauswahl_forderungAusAnspruch
        End Get
        Set
            Me.mauswahl_forderungAusAnspruch = value
        End Set
    End Property
    
    ''' <summary>
    ''' When the choice object is Nothing, XmlSerializer skips the auswahl_forderungAusAnspruch
    ''' element entirely.
    ''' </summary>
    Public Overridable Function ShouldSerializeauswahl_forderungAusAnspruch() As Boolean
        Return Not (Object.Equals(Me.mauswahl_forderungAusAnspruch, Nothing))
    End Function
    
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New  _
                    System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRAnspruchPfUEB))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Serializes this wrapper, including whichever module the nested choice currently holds.
    ''' Output formatting matches the other classes in this file.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim xmlString As String
        Dim streamReader As StreamReader = Nothing
        Dim memoryStream As MemoryStream = Nothing
        Try
            memoryStream = New MemoryStream
            Dim settings As New XmlWriterSettings With {
                .Indent = True,
                .IndentChars = ("  "),
                .NewLineOnAttributes = True
            }
            Dim xmlWriter As XmlWriter = XmlWriter.Create(memoryStream, settings)
            SerializerXml.Serialize(xmlWriter, Me)
            memoryStream.Seek(0, System.IO.SeekOrigin.Begin)
            streamReader = New StreamReader(memoryStream)
            xmlString = streamReader.ReadToEnd()
        Finally
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose()
            End If
            If (Not (memoryStream) Is Nothing) Then
                memoryStream.Dispose()
            End If
        End Try
        Return xmlString
    End Function
    
    Public Shared Function Deserialize(ByVal input As String,  _
                                       ByRef obj As  _
                                       TypeZVSTRAnspruchPfUEB,  _
                                       ByRef exception As  _
                                       System.Exception) As Boolean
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
    
    Public Shared Function Deserialize(ByVal input As String,  _
                                       ByRef obj As TypeZVSTRAnspruchPfUEB) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As  _
        TypeZVSTRAnspruchPfUEB
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)),  _
                         TypeZVSTRAnspruchPfUEB)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' The stream is left open at the position where parsing stopped.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As  _
        TypeZVSTRAnspruchPfUEB
        Return CType(SerializerXml.Deserialize(s), TypeZVSTRAnspruchPfUEB)
    End Function
    
    Public Overridable Function SaveToFile(ByVal fileName As String,  _
                                           ByRef exception As  _
                                           System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    ''' <summary>
    ''' Because Serialize runs first, an object that cannot be serialized, such as one whose nested
    ''' Item has an unlisted type, never creates or truncates the file.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize()
            Dim fileInfo As New System.IO.FileInfo(fileName)
            streamWriter = fileInfo.CreateText
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub
    
    Public Shared Function LoadFromFile(ByVal fileName As String,  _
                                        ByRef obj As  _
                                        TypeZVSTRAnspruchPfUEB,  _
                                        ByRef exception As  _
                                        System.Exception) As Boolean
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
    
    Public Shared Function LoadFromFile(ByVal fileName As String,  _
                                        ByRef obj As TypeZVSTRAnspruchPfUEB) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Opens the file read-only, reads it fully, closes it, and then delegates to
    ''' Deserialize(String).
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As  _
        TypeZVSTRAnspruchPfUEB
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close
            file.Close
            Return Deserialize(xmlString)
        Finally
            If (Not (file) Is Nothing) Then
                file.Dispose()
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function
    
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
End Class

''' <summary>
''' Holds exactly one of seven alternative module elements; which one is present is decided by the
''' runtime type of Item.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruch
    
    Private _shouldSerializeItem As Boolean
    
    Private mitem As Object
    
    ''' <summary>
    ''' Each attribute pairs an element name with a type. On writing, the serializer picks the name
    ''' that matches Item's runtime type: for example, an instance of
    ''' TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulG is written as
    ''' anspruch.modulG. On reading, the element name decides which of the seven types is created.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("anspruch.modulE", GetType(TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulE)),  _
     System.Xml.Serialization.XmlElementAttribute("anspruch.modulF", GetType(TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulF)),  _
     System.Xml.Serialization.XmlElementAttribute("anspruch.modulG", GetType(TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulG)),  _
     System.Xml.Serialization.XmlElementAttribute("anspruch.modulH", GetType(TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulH)),  _
     System.Xml.Serialization.XmlElementAttribute("anspruch.modulI", GetType(TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulI)),  _
     System.Xml.Serialization.XmlElementAttribute("anspruch.modulJ", GetType(TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulJ)),  _
     System.Xml.Serialization.XmlElementAttribute("anspruch.modulK", GetType(TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruchAnspruchmodulK))>  _
    Public Property Item() As Object
        
        Get
            Return Me.mitem
        End Get
        Set
            Me.mitem = value
            _shouldSerializeItem = true
        End Set
    End Property
    
    ''' <summary>
    ''' Returns False only when Item is Nothing, in which case no module element is written at all.
    ''' </summary>
    Public Overridable Function ShouldSerializeItem() As Boolean
        Return Not (Object.Equals(Me.mitem, Nothing))
    End Function
    
    ''' <summary>
    ''' Builds the serializer for this type once, including the mappings for all seven module types,
    ''' and caches it.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New  _
                    System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruch))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' If Item holds an object whose type is not one of the seven listed, the serializer throws
    ''' InvalidOperationException while writing, and the exception leaves this method.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim xmlString As String
        Dim streamReader As StreamReader = Nothing
        Dim memoryStream As MemoryStream = Nothing
        Try
            memoryStream = New MemoryStream
            Dim settings As New XmlWriterSettings With {
                .Indent = True,
                .IndentChars = ("  "),
                .NewLineOnAttributes = True
            }
            Dim xmlWriter As XmlWriter = XmlWriter.Create(memoryStream, settings)
            SerializerXml.Serialize(xmlWriter, Me)
            memoryStream.Seek(0, System.IO.SeekOrigin.Begin)
            streamReader = New StreamReader(memoryStream)
            xmlString = streamReader.ReadToEnd()
        Finally
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose()
            End If
            If (Not (memoryStream) Is Nothing) Then
                memoryStream.Dispose()
            End If
        End Try
        Return xmlString
    End Function
    
    ''' <summary>
    ''' On failure obj is Nothing and exception holds the cause; the caller checks the Boolean
    ''' instead of catching.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String,  _
                                       ByRef obj As  _
                                       TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruch,  _
                                       ByRef exception As  _
                                       System.Exception) As Boolean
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
    
    Public Shared Function Deserialize(ByVal input As String,  _
                                       ByRef obj As  _
                                       TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruch) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' After a successful parse, Item's runtime type reveals which module element appeared in the
    ''' input, so callers can branch on TypeOf Item Is ....
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As  _
        TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruch
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)),  _
                         TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruch)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Parses directly from the caller's stream without closing it.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As  _
        TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruch
        Return CType(SerializerXml.Deserialize(s),  _
                     TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruch)
    End Function
    
    Public Overridable Function SaveToFile(ByVal fileName As String,  _
                                           ByRef exception As  _
                                           System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    ''' <summary>
    ''' Serializes first, then overwrites or creates the file and writes the text followed by a line
    ''' break.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize()
            Dim fileInfo As New System.IO.FileInfo(fileName)
            streamWriter = fileInfo.CreateText
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub
    
    Public Shared Function  _
        LoadFromFile(ByVal fileName As String,  _
                     ByRef obj As  _
                     TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruch,  _
                     ByRef exception As  _
                     System.Exception) As Boolean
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
    
    Public Shared Function  _
        LoadFromFile(ByVal fileName As String,  _
                     ByRef obj As  _
                     TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruch) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' FileMode.Open fails when the file is absent. Reading completes and the handles are closed
    ''' before the XML is parsed.
    ''' </summary>
    Public Shared Function  _
        LoadFromFile(ByVal fileName As String) As  _
        TypeZVSTRAnspruchPfUEBAuswahl_forderungAusAnspruch
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close
            file.Close
            Return Deserialize(xmlString)
        Finally
            If (Not (file) Is Nothing) Then
                file.Dispose()
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Per-class serializer cache used by SerializerXml, distinct from the caches of the other
    ''' three classes.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
End Class
