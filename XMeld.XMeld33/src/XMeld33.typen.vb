'''<summary>
''' Die XMeld-Version eines Adressfelds entspricht dem DIN- bzw. RfII-Standard.
''' Es beinhaltet lediglich die einzelnen Adresszeilen.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.AnschriftfeldNachDIN.Anschriftzone.Zeile", [Namespace]:="http://www.osci.de/xmeld33")>  _
Public Class typeAnschriftfeldNachDINAnschriftzoneZeile
    
    ''' <summary>
    ''' Backing field for position; it keeps the text exactly as assigned and is never parsed into a
    ''' number here.
    ''' </summary>
    Private mposition As String
    
    ''' <summary>
    ''' Backing field for inhalt, the text of one address line; Nothing until assigned or read from
    ''' XML.
    ''' </summary>
    Private minhalt As String

    ''' <summary>
    ''' Cached serializer for this class, Nothing until SerializerXml is first read; being Private
    ''' Shared, it is one instance per declaring class and is not shared with the other classes
    ''' below.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    ''' <summary>
    ''' The schema type is positiveInteger while the property is a String, so the setter accepts any
    ''' text such as "0" or "abc"; nothing in this class checks the range.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public Property position As String
        Get
            Return Me.mposition
        End Get
        Set
            Me.mposition = value
        End Set
    End Property
    
    Public Property inhalt As String
        Get
            Return Me.minhalt
        End Get
        Set
            Me.minhalt = value
        End Set
    End Property

    Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
        Get
            ' Lazy creation: the first read builds the serializer and every later read returns the
            ' cached one, so the costly XmlSerializer construction happens once per class.
            If (_serializerXml Is Nothing) Then
                ' The factory builds a serializer for exactly this type, which reads and writes
                ' position and inhalt as child elements in the xmeld33 namespace.
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typeAnschriftfeldNachDINAnschriftzoneZeile))
            End If
            Return _serializerXml
        End Get
    End Property

    Public Overridable Function ShouldSerializeposition() As Boolean
        ' XmlSerializer calls a method named ShouldSerialize plus the property name to decide
        ' whether to write the element; both Nothing and "" suppress it, so a position of "" comes
        ' back as Nothing after a save and load.
        Return Not String.IsNullOrEmpty(position)
    End Function

    Public Overridable Function ShouldSerializeinhalt() As Boolean
        ' Same rule for inhalt: an instance with inhalt = "" and position = "2" writes only the
        ' position element.
        Return Not String.IsNullOrEmpty(inhalt)
    End Function

    Public Overridable Function Serialize() As String
        Dim reader As IO.StreamReader = Nothing
        Dim memStream As IO.MemoryStream = Nothing
        Try
            ' The whole document is first written into memory and only then turned into a string.
            memStream = New IO.MemoryStream()
            Dim settings As New Xml.XmlWriterSettings
            settings.Indent = True
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = True
            Dim writer As Xml.XmlWriter = Xml.XmlWriter.Create(memStream, settings)
            ' The cached serializer writes this instance, including any child element that the
            ' ShouldSerialize methods allow, into memStream.
            typeAnschriftfeldNachDINAnschriftzoneZeile.SerializerXml.Serialize(writer, Me)
            ' Rewind to the start: after writing, the position is at the end, so without this seek
            ' ReadToEnd would return an empty string.
            memStream.Seek(0, IO.SeekOrigin.Begin)
            ' The reader decodes the bytes the writer produced (UTF-8 with the default writer
            ' settings) and skips a leading byte order mark.
            reader = New IO.StreamReader(memStream)
            ' Assigning to the function name sets the return value while the Finally block still
            ' runs afterwards.
            Serialize = reader.ReadToEnd()
        Finally
            ' Disposing the reader also closes memStream; the second check covers the case where
            ' an exception came before the reader existed, and disposing memStream again has no
            ' further effect.
            If (Not reader Is Nothing) Then
                reader.Dispose()
            End If
            If (Not memStream Is Nothing) Then
                memStream.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Try-style variant: any exception from parsing is caught and returned through exception, and
    ''' the return value tells success.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeAnschriftfeldNachDINAnschriftzoneZeile, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        ' Both out values are reset first, so after a failure the caller sees obj = Nothing and
        ' never an object from an earlier call.
        obj = Nothing
        Try
            obj = typeAnschriftfeldNachDINAnschriftzoneZeile.Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Wraps the three-argument form and drops the exception, so the caller learns only True or
    ''' False.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeAnschriftfeldNachDINAnschriftzoneZeile) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(ByVal input As String) As typeAnschriftfeldNachDINAnschriftzoneZeile
        Dim stringReader As IO.StringReader = Nothing
        Try
            ' A Nothing input makes the StringReader constructor throw ArgumentNullException,
            ' which this overload passes on; the Try-style overloads turn it into False.
            stringReader = New IO.StringReader(input)
            ' Empty or malformed text makes the serializer throw; elements absent from the input
            ' leave the matching properties at Nothing.
            Return CType(typeAnschriftfeldNachDINAnschriftzoneZeile.SerializerXml.Deserialize(Xml.XmlReader.Create(stringReader)),typeAnschriftfeldNachDINAnschriftzoneZeile)
        Finally
            ' The Finally block releases the string reader even when parsing fails.
            If (Not stringReader Is Nothing) Then
                stringReader.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Reads from the stream's current position and neither closes nor disposes s; the caller keeps
    ''' ownership of the stream.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As IO.Stream) As typeAnschriftfeldNachDINAnschriftzoneZeile
        Return CType(typeAnschriftfeldNachDINAnschriftzoneZeile.SerializerXml.Deserialize(s),typeAnschriftfeldNachDINAnschriftzoneZeile)
    End Function

    ''' <summary>
    ''' Try-style save: any exception from SaveToFile(fileName) is caught and returned, and False
    ''' signals failure.
    ''' </summary>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As IO.StreamWriter = Nothing
        Try
            ' Serializing before the file is opened means a failure here leaves any existing file
            ' at fileName untouched.
            Dim xmlString As String = Serialize
            Dim xmlFile As IO.FileInfo = New IO.FileInfo(fileName)
            ' CreateText creates the file or overwrites an existing one and writes UTF-8 text.
            streamWriter = xmlFile.CreateText
            ' WriteLine adds a line terminator after the XML, so the file is slightly longer than
            ' the Serialize result; whitespace after the root element still parses on load.
            streamWriter.WriteLine(xmlString)
            ' Close flushes the text to disk; the Finally block disposes the writer on the failure
            ' path as well.
            streamWriter.Close
        Finally
            If (Not streamWriter Is Nothing) Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Try-style load: obj is Nothing and exception is set whenever opening, reading or parsing the
    ''' file throws.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeAnschriftfeldNachDINAnschriftzoneZeile, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = typeAnschriftfeldNachDINAnschriftzoneZeile.LoadFromFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeAnschriftfeldNachDINAnschriftzoneZeile) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As typeAnschriftfeldNachDINAnschriftzoneZeile
        Dim file As IO.FileStream = Nothing
        Dim sr As IO.StreamReader = Nothing
        Try
            ' FileMode.Open requires an existing file, so a missing path throws
            ' FileNotFoundException; the file is opened for reading only.
            file = New IO.FileStream(fileName, IO.FileMode.Open, IO.FileAccess.Read)
            sr = New IO.StreamReader(file)
            ' The whole file is read into a string, and both handles are closed before parsing, so
            ' the file is not held open while the XML is deserialized.
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            ' File input goes through the same Deserialize(String) path as string input, so both
            ' follow the same parsing rules.
            Return typeAnschriftfeldNachDINAnschriftzoneZeile.Deserialize(xmlString)
        Finally
            ' The Finally block covers a failure in ReadToEnd; Dispose after an earlier Close has
            ' no further effect.
            If (Not file Is Nothing) Then
                file.Dispose()
            End If
            If (Not sr Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function
End Class

'''<summary>
'''Todesdaten mit Angabe der verfügbaren Nachweise.
'''</summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.TodMitNachweis", [Namespace]:="http://www.osci.de/xmeld33")>  _
Public Class typeTodMitNachweis
    
    ''' <summary>
    ''' Holds the death data; because typeTod carries XmlInclude for typeSterbetag, a typeSterbetag
    ''' instance can also be stored and serialized here.
    ''' </summary>
    Private mtod As typeTod
    
    ''' <summary>
    ''' Holds the evidence data written as the nachweisdaten child element.
    ''' </summary>
    Private mnachweisdaten As typeNachweisdaten

    ''' <summary>
    ''' Separate cached serializer for typeTodMitNachweis, built on first use like the one in the
    ''' address-line class.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    Public Property tod As typeTod
        Get
            Return Me.mtod
        End Get
        Set
            Me.mtod = value
        End Set
    End Property
    
    Public Property nachweisdaten As typeNachweisdaten
        Get
            Return Me.mnachweisdaten
        End Get
        Set
            Me.mnachweisdaten = value
        End Set
    End Property

    Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typeTodMitNachweis))
            End If
            Return _serializerXml
        End Get
    End Property

    Public Overridable Function ShouldSerializetod() As Boolean
        ' object.Equals with Nothing is True only for a null reference, so an unset tod produces
        ' no tod element; an instance with neither child set serializes to an empty root element.
        Return Not object.Equals((Me.tod), (Nothing))
    End Function

    Public Overridable Function ShouldSerializenachweisdaten() As Boolean
        ' The nachweisdaten element is left out the same way when the property is Nothing.
        Return Not object.Equals((Me.nachweisdaten), (Nothing))
    End Function

    Public Overridable Function Serialize() As String
        Dim reader As IO.StreamReader = Nothing
        Dim memStream As IO.MemoryStream = Nothing
        Try
            memStream = New IO.MemoryStream()
            Dim settings As New Xml.XmlWriterSettings
            settings.Indent = True
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = True
            Dim writer As Xml.XmlWriter = Xml.XmlWriter.Create(memStream, settings)
            ' The nested typeTod and typeNachweisdaten objects are written by this one serializer
            ' as child elements; their own Serialize methods are not called.
            typeTodMitNachweis.SerializerXml.Serialize(writer, Me)
            memStream.Seek(0, IO.SeekOrigin.Begin)
            reader = New IO.StreamReader(memStream)
            Serialize = reader.ReadToEnd()
        Finally
            If (Not reader Is Nothing) Then
                reader.Dispose()
            End If
            If (Not memStream Is Nothing) Then
                memStream.Dispose()
            End If
        End Try
    End Function

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeTodMitNachweis, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' Uses the string overload below; its exceptions become the False result and the
            ' exception out value.
            obj = typeTodMitNachweis.Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeTodMitNachweis) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(ByVal input As String) As typeTodMitNachweis
        Dim stringReader As IO.StringReader = Nothing
        Try
            stringReader = New IO.StringReader(input)
            ' Parsing rebuilds the nested objects as well, so a successful result can still have
            ' tod or nachweisdaten = Nothing if those elements were absent.
            Return CType(typeTodMitNachweis.SerializerXml.Deserialize(Xml.XmlReader.Create(stringReader)),typeTodMitNachweis)
        Finally
            If (Not stringReader Is Nothing) Then
                stringReader.Dispose()
            End If
        End Try
    End Function

    Public Shared Function Deserialize(ByVal s As IO.Stream) As typeTodMitNachweis
        ' The caller keeps ownership of s; this overload neither closes it nor catches exceptions.
        Return CType(typeTodMitNachweis.SerializerXml.Deserialize(s),typeTodMitNachweis)
    End Function

    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As IO.StreamWriter = Nothing
        Try
            ' The XML is built before the file is touched, so a serialization error leaves an
            ' existing file unchanged.
            Dim xmlString As String = Serialize
            Dim xmlFile As IO.FileInfo = New IO.FileInfo(fileName)
            streamWriter = xmlFile.CreateText
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally
            If (Not streamWriter Is Nothing) Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeTodMitNachweis, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' Delegates to the one-argument LoadFromFile, whose exceptions become the False
            ' result.
            obj = typeTodMitNachweis.LoadFromFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeTodMitNachweis) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As typeTodMitNachweis
        Dim file As IO.FileStream = Nothing
        Dim sr As IO.StreamReader = Nothing
        Try
            ' Opens an existing file for reading only; a missing or locked file throws here.
            file = New IO.FileStream(fileName, IO.FileMode.Open, IO.FileAccess.Read)
            sr = New IO.StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            ' The text was fully read and the file closed before this call, so parsing runs
            ' without an open file handle.
            Return typeTodMitNachweis.Deserialize(xmlString)
        Finally
            If (Not file Is Nothing) Then
                file.Dispose()
            End If
            If (Not sr Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function
End Class

'''<summary>
'''Todesdaten. Bei der Meldung des Todes ist zumindest der Todestag anzugeben.
'''</summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(typeSterbetag)),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.Tod", [Namespace]:="http://www.osci.de/xmeld33")>  _
Public Class typeTod
    
    ''' <summary>
    ''' Records whether sterbetag was ever assigned; it starts False and nothing here sets it back,
    ''' so once a date is given there is no way through this class to leave the element out again.
    ''' </summary>
    Private _shouldSerializesterbetag As Boolean
    
    ''' <summary>
    ''' Backing field for sterbeort; Nothing or "" means no sterbeort element is written.
    ''' </summary>
    Private msterbeort As String
    
    ''' <summary>
    ''' Backing field for the state of the place of death, written only when it is not Nothing.
    ''' </summary>
    Private msterbeortStaat As CodeGebiet
    
    ''' <summary>
    ''' Holds Date.MinValue until the setter runs; that default is never written, because the flag
    ''' stays False.
    ''' </summary>
    Private msterbetag As Date

    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    '''<summary>
    '''Der Ort des Versterbens.
    '''</summary>
    Public Property sterbeort As String
        Get
            Return Me.msterbeort
        End Get
        Set
            Me.msterbeort = value
        End Set
    End Property
    
    Public Property sterbeortStaat As CodeGebiet
        Get
            Return Me.msterbeortStaat
        End Get
        Set
            ' Plain assignment with no check; the value is emitted only when
            ' ShouldSerializesterbeortStaat returns True.
            Me.msterbeortStaat = value
        End Set
    End Property
    
    '''<summary>
    '''Das Datum des Versterbens
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property sterbetag As Date
        Get
            Return Me.msterbetag
        End Get
        Set
            ' Any assignment counts, even of Date.MinValue, so after it the element is written.
            Me.msterbetag = value
            ' XmlSerializer also assigns through this setter while reading, so a sterbetag element
            ' present in the input sets the flag, and a loaded object writes the date again when
            ' saved.
            Me._shouldSerializesterbetag = true
        End Set
    End Property

    Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                ' Built for typeTod; the XmlInclude on the class lets this serializer also handle
                ' typeSterbetag objects and mark them with xsi:type.
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typeTod))
            End If
            Return _serializerXml
        End Get
    End Property

    Public Overridable Function ShouldSerializesterbetag() As Boolean
        ' Date is a value type, so the flag kept by the setter tells whether a date was given.
        ' An unset date is therefore left out of the XML.
        Return Me._shouldSerializesterbetag
    End Function

    Public Overridable Function ShouldSerializesterbeortStaat() As Boolean
        ' The state element is omitted only when the property equals Nothing.
        Return Not object.Equals((Me.sterbeortStaat), (Nothing))
    End Function

    Public Overridable Function ShouldSerializesterbeort() As Boolean
        ' An empty place name is treated like a missing one and produces no sterbeort element.
        Return Not String.IsNullOrEmpty(sterbeort)
    End Function

    Public Overridable Function Serialize() As String
        Dim reader As IO.StreamReader = Nothing
        Dim memStream As IO.MemoryStream = Nothing
        Try
            memStream = New IO.MemoryStream()
            Dim settings As New Xml.XmlWriterSettings
            settings.Indent = True
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = True
            Dim writer As Xml.XmlWriter = Xml.XmlWriter.Create(memStream, settings)
            ' DataType "date" on sterbetag means only the date part is written, in the form
            ' yyyy-MM-dd, and any time of day is dropped.
            typeTod.SerializerXml.Serialize(writer, Me)
            memStream.Seek(0, IO.SeekOrigin.Begin)
            reader = New IO.StreamReader(memStream)
            Serialize = reader.ReadToEnd()
        Finally
            If (Not reader Is Nothing) Then
                reader.Dispose()
            End If
            If (Not memStream Is Nothing) Then
                memStream.Dispose()
            End If
        End Try
    End Function

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeTod, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' Result and exception come from the string overload below; obj stays Nothing on
            ' failure.
            obj = typeTod.Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeTod) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(ByVal input As String) As typeTod
        Dim stringReader As IO.StringReader = Nothing
        Try
            stringReader = New IO.StringReader(input)
            ' An input element marked with xsi:type for type.Sterbetag is returned as a
            ' typeSterbetag instance, which is still a typeTod.
            Return CType(typeTod.SerializerXml.Deserialize(Xml.XmlReader.Create(stringReader)),typeTod)
        Finally
            If (Not stringReader Is Nothing) Then
                stringReader.Dispose()
            End If
        End Try
    End Function

    Public Shared Function Deserialize(ByVal s As IO.Stream) As typeTod
        ' Reads from the stream's current position; the caller keeps ownership of s and must close
        ' it.
        Return CType(typeTod.SerializerXml.Deserialize(s),typeTod)
    End Function

    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As IO.StreamWriter = Nothing
        Try
            ' The XML is built first, so a serialization error leaves the target file unchanged.
            Dim xmlString As String = Serialize
            Dim xmlFile As IO.FileInfo = New IO.FileInfo(fileName)
            streamWriter = xmlFile.CreateText
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally
            If (Not streamWriter Is Nothing) Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeTod, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' Delegates to the one-argument LoadFromFile and turns its exceptions into False.
            obj = typeTod.LoadFromFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeTod) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As typeTod
        Dim file As IO.FileStream = Nothing
        Dim sr As IO.StreamReader = Nothing
        Try
            ' Opens an existing file for reading only; a missing path throws
            ' FileNotFoundException.
            file = New IO.FileStream(fileName, IO.FileMode.Open, IO.FileAccess.Read)
            sr = New IO.StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            ' The file has already been read and closed, so parsing does not hold the file open.
            Return typeTod.Deserialize(xmlString)
        Finally
            If (Not file Is Nothing) Then
                file.Dispose()
            End If
            If (Not sr Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function
End Class

'''<summary>
'''Sterbedaten
'''</summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.Sterbetag", [Namespace]:="http://www.osci.de/xmeld33")>  _
Public Class typeSterbetag
    Inherits typeTod

    ''' <summary>
    ''' A separate cache from typeTod's field of the same name, because a Private Shared field
    ''' belongs to its own class and is not inherited.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

    ''' <summary>
    ''' Calls inside typeSterbetag use this property, so its methods work with a serializer built
    ''' for typeSterbetag rather than the one in typeTod.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                ' Created on first use and reused afterwards, in the same way as in typeTod.
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typeSterbetag))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Same steps as typeTod.Serialize (memory buffer, two-space indent, rewind, read back), but
    ''' the instance is written through the typeSterbetag serializer.
    ''' </summary>
    Public Overridable Overloads Function Serialize() As String
        Dim reader As IO.StreamReader = Nothing
        Dim memStream As IO.MemoryStream = Nothing
        Try
            memStream = New IO.MemoryStream()
            Dim settings As New Xml.XmlWriterSettings
            settings.Indent = True
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = True
            Dim writer As Xml.XmlWriter = Xml.XmlWriter.Create(memStream, settings)
            ' The class adds no members of its own, so the output carries the inherited sterbeort,
            ' sterbeortStaat and sterbetag, with the same ShouldSerialize rules.
            typeSterbetag.SerializerXml.Serialize(writer, Me)
            memStream.Seek(0, IO.SeekOrigin.Begin)
            reader = New IO.StreamReader(memStream)
            Serialize = reader.ReadToEnd()
        Finally
            If (Not reader Is Nothing) Then
                reader.Dispose()
            End If
            If (Not memStream Is Nothing) Then
                memStream.Dispose()
            End If
        End Try
    End Function

    Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As typeSterbetag, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' Calls the typeSterbetag string overload below, so the result is always of type
            ' typeSterbetag or Nothing.
            obj = typeSterbetag.Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As typeSterbetag) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Overloads Function Deserialize(ByVal input As String) As typeSterbetag
        Dim stringReader As IO.StringReader = Nothing
        Try
            stringReader = New IO.StringReader(input)
            ' Parses with the typeSterbetag serializer and casts the result; malformed or empty
            ' text throws before the cast.
            Return CType(typeSterbetag.SerializerXml.Deserialize(Xml.XmlReader.Create(stringReader)),typeSterbetag)
        Finally
            If (Not stringReader Is Nothing) Then
                stringReader.Dispose()
            End If
        End Try
    End Function

    Public Shared Overloads Function Deserialize(ByVal s As IO.Stream) As typeSterbetag
        ' The stream is read from its current position and is not disposed here.
        Return CType(typeSterbetag.SerializerXml.Deserialize(s),typeSterbetag)
    End Function

    Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As IO.StreamWriter = Nothing
        Try
            ' The XML is produced first, so a failure during serialization does not create or
            ' truncate the file.
            Dim xmlString As String = Serialize
            Dim xmlFile As IO.FileInfo = New IO.FileInfo(fileName)
            streamWriter = xmlFile.CreateText
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally
            If (Not streamWriter Is Nothing) Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As typeSterbetag, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' Wraps the one-argument load; any exception becomes False, and the exception out
            ' value carries it.
            obj = typeSterbetag.LoadFromFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As typeSterbetag) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Overloads Function LoadFromFile(ByVal fileName As String) As typeSterbetag
        Dim file As IO.FileStream = Nothing
        Dim sr As IO.StreamReader = Nothing
        Try
            ' Opens the file for reading only; the file must already exist.
            file = New IO.FileStream(fileName, IO.FileMode.Open, IO.FileAccess.Read)
            sr = New IO.StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            ' Reuses the typeSterbetag string parser after the file has been closed.
            Return typeSterbetag.Deserialize(xmlString)
        Finally
            If (Not file Is Nothing) Then
                file.Dispose()
            End If
            If (Not sr Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function
End Class

'''<summary>
'''Personenstandsdaten für die Staatsangehörigkeit.
'''</summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.Staatsangehoerigkeit.Glaubhaftmachung", [Namespace]:="http://www.osci.de/xmeld33")>  _
Public Class typeStaatsangehoerigkeitGlaubhaftmachung
    
    ''' <summary>
    ''' Backing field for the code that says how the nationality was made credible; written only
    ''' when it is not Nothing.
    ''' </summary>
    Private mglaubhaftmachung As CodeStaatsangehoerigkeitGlaubhaftmachung
    
    ''' <summary>
    ''' Backing field for the evidence data; written as a child element only when it is not Nothing.
    ''' </summary>
    Private mnachweisdaten As typeNachweisdaten

    ''' <summary>
    ''' Cached serializer for this class alone, created on first use.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    Public Property glaubhaftmachung As CodeStaatsangehoerigkeitGlaubhaftmachung
        Get
            Return Me.mglaubhaftmachung
        End Get
        Set
            Me.mglaubhaftmachung = value
        End Set
    End Property
    
    Public Property nachweisdaten As typeNachweisdaten
        Get
            Return Me.mnachweisdaten
        End Get
        Set
            Me.mnachweisdaten = value
        End Set
    End Property

    Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typeStaatsangehoerigkeitGlaubhaftmachung))
            End If
            Return _serializerXml
        End Get
    End Property

    Public Overridable Function ShouldSerializeglaubhaftmachung() As Boolean
        ' Null test through object.Equals: an unset glaubhaftmachung produces no element in the
        ' XML.
        Return Not object.Equals((Me.glaubhaftmachung), (Nothing))
    End Function

    Public Overridable Function ShouldSerializenachweisdaten() As Boolean
        ' Same rule for nachweisdaten; with neither property set, the result is an empty root
        ' element.
        Return Not object.Equals((Me.nachweisdaten), (Nothing))
    End Function

    Public Overridable Function Serialize() As String
        Dim reader As IO.StreamReader = Nothing
        Dim memStream As IO.MemoryStream = Nothing
        Try
            memStream = New IO.MemoryStream()
            Dim settings As New Xml.XmlWriterSettings
            settings.Indent = True
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = True
            Dim writer As Xml.XmlWriter = Xml.XmlWriter.Create(memStream, settings)
            ' One serializer call writes both properties, together with all nested content, as
            ' child elements.
            typeStaatsangehoerigkeitGlaubhaftmachung.SerializerXml.Serialize(writer, Me)
            memStream.Seek(0, IO.SeekOrigin.Begin)
            reader = New IO.StreamReader(memStream)
            Serialize = reader.ReadToEnd()
        Finally
            If (Not reader Is Nothing) Then
                reader.Dispose()
            End If
            If (Not memStream Is Nothing) Then
                memStream.Dispose()
            End If
        End Try
    End Function

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeStaatsangehoerigkeitGlaubhaftmachung, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' Delegates to the string overload; obj stays Nothing and exception holds the cause
            ' when parsing fails.
            obj = typeStaatsangehoerigkeitGlaubhaftmachung.Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeStaatsangehoerigkeitGlaubhaftmachung) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(ByVal input As String) As typeStaatsangehoerigkeitGlaubhaftmachung
        Dim stringReader As IO.StringReader = Nothing
        Try
            stringReader = New IO.StringReader(input)
            ' Elements missing from the input leave the matching properties at Nothing, and
            ' malformed text throws.
            Return CType(typeStaatsangehoerigkeitGlaubhaftmachung.SerializerXml.Deserialize(Xml.XmlReader.Create(stringReader)),typeStaatsangehoerigkeitGlaubhaftmachung)
        Finally
            If (Not stringReader Is Nothing) Then
                stringReader.Dispose()
            End If
        End Try
    End Function

    Public Shared Function Deserialize(ByVal s As IO.Stream) As typeStaatsangehoerigkeitGlaubhaftmachung
        ' The caller owns s; this overload neither closes it nor catches exceptions.
        Return CType(typeStaatsangehoerigkeitGlaubhaftmachung.SerializerXml.Deserialize(s),typeStaatsangehoerigkeitGlaubhaftmachung)
    End Function

    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As IO.StreamWriter = Nothing
        Try
            ' The string is built before the file is opened, so a serialization error leaves an
            ' existing file intact.
            Dim xmlString As String = Serialize
            Dim xmlFile As IO.FileInfo = New IO.FileInfo(fileName)
            streamWriter = xmlFile.CreateText
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally
            If (Not streamWriter Is Nothing) Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeStaatsangehoerigkeitGlaubhaftmachung, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' Delegates to the one-argument load and reports any exception through the return
            ' value and the out value.
            obj = typeStaatsangehoerigkeitGlaubhaftmachung.LoadFromFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeStaatsangehoerigkeitGlaubhaftmachung) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As typeStaatsangehoerigkeitGlaubhaftmachung
        Dim file As IO.FileStream = Nothing
        Dim sr As IO.StreamReader = Nothing
        Try
            ' Requires an existing file and opens it for reading only.
            file = New IO.FileStream(fileName, IO.FileMode.Open, IO.FileAccess.Read)
            sr = New IO.StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            ' Parsing runs after both handles are closed, through the same path as
            ' Deserialize(String).
            Return typeStaatsangehoerigkeitGlaubhaftmachung.Deserialize(xmlString)
        Finally
            If (Not file Is Nothing) Then
                file.Dispose()
            End If
            If (Not sr Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function
End Class
