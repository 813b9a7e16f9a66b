''' <summary>
''' Models a date that may be known only to the year, to the month or to the day, and a wrapper that
''' holds either such a date or a Boolean flag under the element unbekannt. The enum at the end
''' names which of the three date elements the value is written as. Both classes carry the same XML
''' plumbing, built on one shared XmlSerializer per class. Serialize renders the object to a string,
''' and SaveToFile writes that string to disk. LoadFromFile reads a file's text and hands it to
''' Deserialize(String). Each throwing method has Boolean overloads that catch any exception and
''' pass it back through a ByRef parameter.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")>  _
<System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.osci.de/xinneres/datum/2")>  _
Public Class TeilbekanntesDatum
    
    ''' <summary>
    ''' Holds the date value, typed as the element attributes on Item declare: String for jahr and
    ''' jahrMonat, Date for jahrMonatTag.
    ''' </summary>
    Private mitem As Object
    
    ''' <summary>
    ''' Starts as the enum's first member, jahr, until it is set.
    ''' </summary>
    Private mitemElementName As ItemChoiceType
    
    ''' <summary>
    ''' XmlChoiceIdentifier makes the serializer take the element name from ItemElementName instead
    ''' of from Item's runtime type, which is needed because jahr and jahrMonat both carry a String.
    ''' The value must fit the chosen element. For example, Item "2019-05" with ItemElementName
    ''' jahrMonat is written as &lt;jahrMonat&gt;2019-05&lt;/jahrMonat&gt;, while a Date needs
    ''' jahrMonatTag. When reading, the serializer sets both properties from the element it finds.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("jahr", GetType(String), Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="gYear"),  _
     System.Xml.Serialization.XmlElementAttribute("jahrMonat", GetType(String), Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="gYearMonth"),  _
     System.Xml.Serialization.XmlElementAttribute("jahrMonatTag", GetType(Date), Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="date"),  _
     System.Xml.Serialization.XmlChoiceIdentifierAttribute("ItemElementName")>  _
    Public Property Item() As Object
        Get
            Return Me.mitem
        End Get
        Set
            Me.mitem = value
        End Set
    End Property
    
    ''' <summary>
    ''' Kept out of the XML; its only job is to steer which element Item is written as, so set it
    ''' together with Item before serializing.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property ItemElementName() As ItemChoiceType
        Get
            Return Me.mitemElementName
        End Get
        Set
            Me.mitemElementName = value
        End Set
    End Property
    
    ''' <summary>
    ''' One serializer per class, shared by every instance and created on first use by Serializer.
    ''' </summary>
    Private Shared sSerializer As  _
            System.Xml.Serialization.XmlSerializer
    
    Private Shared ReadOnly Property Serializer() As  _
            System.Xml.Serialization.XmlSerializer
        Get
            ' Built only on the first access and reused afterwards, because constructing an
            ' XmlSerializer is expensive.
            If (sSerializer Is Nothing) Then
                sSerializer = new _
                  System.Xml.Serialization.XmlSerializerFactory().CreateSerializer( _
                    GetType(TeilbekanntesDatum))
            End If
            Return sSerializer
        End Get
    End Property
    
    ''' <summary>
    ''' Writes through an XmlWriter into a MemoryStream, so the XML declaration names the requested
    ''' encoding. The bytes are then read back as a string using that same encoding.
    ''' </summary>
    Public Overridable Function Serialize([encoding] As  _
            System.Text.Encoding) As  _
              String
        Dim reader As  _
              System.IO.StreamReader = Nothing
        Dim ms As System.IO.MemoryStream = Nothing
        Try
            ms = new _
              System.IO.MemoryStream()
            Dim xws As  _
                    System.Xml.XmlWriterSettings = new _
                      System.Xml.XmlWriterSettings()
            xws.Encoding = [encoding]
            Dim xw As  _
                    System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, xws)
            Serializer.Serialize(xw, Me)
            ' Rewinds the stream, because the writer leaves its position at the end and ReadToEnd
            ' would otherwise return an empty string.
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            reader = New _
              System.IO.StreamReader(ms, [encoding])
            Return reader.ReadToEnd()
        Finally
            ' Disposing the reader also closes ms, so the second Dispose below has no further
            ' effect.
            If (Not (reader) Is Nothing) Then
                reader.Dispose()
            End If
            If (Not (ms) Is Nothing) Then
                ms.Dispose()
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Defaults to UTF-8.
    ''' </summary>
    Public Overridable Function Serialize() As  _
            String
        Return Serialize(System.Text.Encoding.UTF8)
    End Function
    
    ''' <summary>
    ''' Never throws. On any failure it returns False, leaves obj as Nothing and puts the cause in
    ''' exception. Both out values are cleared first, so a caller reusing its variables never sees
    ''' results from an earlier call.
    ''' </summary>
    Public Overloads Shared Function Deserialize(input As  _
            String, ByRef obj As  _
            TeilbekanntesDatum, ByRef exception As  _
            System.Exception) As  _
              Boolean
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
    ''' Same as the overload above, but the exception is dropped and only the Boolean result
    ''' remains.
    ''' </summary>
    Public Overloads Shared Function Deserialize(input As  _
            String, ByRef obj As  _
            TeilbekanntesDatum) As  _
              Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Throwing form. Malformed XML or an unexpected root element surfaces as an exception from
    ''' Serializer.Deserialize, and the Finally still disposes the StringReader.
    ''' </summary>
    Public Overloads Shared Function Deserialize(input As  _
            String) As  _
              TeilbekanntesDatum
        Dim sr As  _
              System.IO.StringReader = Nothing
        Try
            sr = New _
              System.IO.StringReader(input)
            Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(sr)),TeilbekanntesDatum)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Reads from the stream's current position; the stream is left open, so the caller remains
    ''' responsible for closing it.
    ''' </summary>
    Public Overloads Shared Function Deserialize(s As  _
            System.IO.Stream) As  _
              TeilbekanntesDatum
        Return CType(Serializer.Deserialize(s),TeilbekanntesDatum)
    End Function
    
    ''' <summary>
    ''' Saving with exceptions turned into a False result plus the caught exception.
    ''' </summary>
    Public Overridable Overloads  _
            Function SaveToFile(fileName As  _
            String, [encoding] As  _
            System.Text.Encoding, ByRef exception As  _
            System.Exception) As  _
            Boolean
        exception = Nothing
        Try
            SaveToFile(fileName, [encoding])
            Return True
        Catch e As System.Exception
            exception = e
            Return False
        End Try
    End Function
    
    Public Overridable Overloads  _
            Function SaveToFile(fileName As  _
            String, ByRef exception As  _
            System.Exception) As  _
            Boolean
        Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
    End Function
    
    ''' <summary>
    ''' Defaults to UTF-8 and throws on failure.
    ''' </summary>
    Public Overridable Overloads  _
            Sub SaveToFile(fileName As  _
            String)
        SaveToFile(fileName, System.Text.Encoding.UTF8)
    End Sub
    
    ''' <summary>
    ''' The XML is built before the file is opened, so an error during serialization leaves any
    ''' existing file untouched. With append set to False an existing file is overwritten, and
    ''' WriteLine adds a line break after the XML.
    ''' </summary>
    Public Overridable Overloads Sub SaveToFile(fileName As String, [encoding] As System.Text.Encoding)
        Dim sw As System.IO.StreamWriter = Nothing
        Try
            Dim xml As String = Me.Serialize([encoding])
            sw = New System.IO.StreamWriter(fileName, false, [encoding])
            sw.WriteLine(xml)
            sw.Close
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' Never throws. Any failure from opening, reading or parsing the file comes back as False,
    ''' with obj Nothing and the exception set.
    ''' </summary>
    Public Overloads Shared Function LoadFromFile(fileName As String, [encoding] As System.Text.Encoding, ByRef obj As TeilbekanntesDatum, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName, [encoding])
            Return true
        Catch e As System.Exception
            exception = e
            Return false
        End Try
    End Function
    
    Public Overloads Shared Function LoadFromFile(fileName As String, ByRef obj As TeilbekanntesDatum, ByRef exception As System.Exception) As Boolean
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
    End Function
    
    ''' <summary>
    ''' Discards the exception and keeps only the Boolean outcome.
    ''' </summary>
    Public Overloads Shared Function LoadFromFile(fileName As String, ByRef obj As TeilbekanntesDatum) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Reads the file as UTF-8 and throws on failure.
    ''' </summary>
    Public Overloads Shared Function LoadFromFile(fileName As String) As TeilbekanntesDatum
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
    End Function
    
    ''' <summary>
    ''' FileMode.Open throws if the file does not exist. The text is decoded by the StreamReader,
    ''' using the given encoding or a byte order mark if the file has one, before the XML is parsed.
    ''' For that reason the encoding named in the file's XML declaration does not change how its
    ''' bytes are read.
    ''' </summary>
    Public Overloads Shared Function LoadFromFile(fileName As String, [encoding] As System.Text.Encoding) As TeilbekanntesDatum
        Dim fs As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            fs = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(fs, [encoding])
            Dim xml As String = sr.ReadToEnd()
            ' Closes the file before parsing begins. The Finally block covers the paths where an
            ' exception skips these lines.
            sr.Close
            fs.Close
            Return Deserialize(xml)
        Finally
            If (Not (fs) Is Nothing) Then
                fs.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
End Class

''' <summary>
''' Either a partly known date or a Boolean written as unbekannt, held in a single Item.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")>  _
<System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.osci.de/xinneres/datum/2")>  _
Public Class TeilbekanntesDatumMitUnbekannt
    
    ''' <summary>
    ''' Holds a TeilbekanntesDatum or a Boolean; which one it holds decides the element that gets
    ''' written.
    ''' </summary>
    Private mitem As Object
    
    ''' <summary>
    ''' No choice identifier is needed here, because the two options have different types, so the
    ''' runtime type of Item picks the element. A TeilbekanntesDatum is written as
    ''' teilbekanntesDatum, and True is written as &lt;unbekannt&gt;true&lt;/unbekannt&gt;. A value
    ''' of any other type cannot be serialized, and Nothing produces no element at all.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("teilbekanntesDatum", GetType(TeilbekanntesDatum), Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
     System.Xml.Serialization.XmlElementAttribute("unbekannt", GetType(Boolean), Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property Item() As Object
        Get
            Return Me.mitem
        End Get
        Set
            Me.mitem = value
        End Set
    End Property
    
    ''' <summary>
    ''' A separate cache from the one in TeilbekanntesDatum, filled lazily by Serializer below.
    ''' </summary>
    Private Shared sSerializer As  _
            System.Xml.Serialization.XmlSerializer
    
    Private Shared ReadOnly Property Serializer() As  _
            System.Xml.Serialization.XmlSerializer
        Get
            If (sSerializer Is Nothing) Then
                sSerializer = new _
                  System.Xml.Serialization.XmlSerializerFactory().CreateSerializer( _
                    GetType(TeilbekanntesDatumMitUnbekannt))
            End If
            Return sSerializer
        End Get
    End Property
    
    ''' <summary>
    ''' Writes through an XmlWriter into memory and decodes with the same encoding, so the string
    ''' matches what SaveToFile will write.
    ''' </summary>
    Public Overridable Function Serialize([encoding] As  _
            System.Text.Encoding) As  _
              String
        Dim reader As  _
              System.IO.StreamReader = Nothing
        Dim ms As System.IO.MemoryStream = Nothing
        Try
            ms = new _
              System.IO.MemoryStream()
            Dim xws As  _
                    System.Xml.XmlWriterSettings = new _
                      System.Xml.XmlWriterSettings()
            xws.Encoding = [encoding]
            Dim xw As  _
                    System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, xws)
            Serializer.Serialize(xw, Me)
            ' Without rewinding, the reader would start at the end of the written data and return
            ' nothing.
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            reader = New _
              System.IO.StreamReader(ms, [encoding])
            Return reader.ReadToEnd()
        Finally
            If (Not (reader) Is Nothing) Then
                reader.Dispose()
            End If
            If (Not (ms) Is Nothing) Then
                ms.Dispose()
            End If
        End Try
    End Function
    
    Public Overridable Function Serialize() As  _
            String
        Return Serialize(System.Text.Encoding.UTF8)
    End Function
    
    ''' <summary>
    ''' Try form: clears obj and exception first, then catches every exception from the throwing
    ''' overload.
    ''' </summary>
    Public Overloads Shared Function Deserialize(input As  _
            String, ByRef obj As  _
            TeilbekanntesDatumMitUnbekannt, ByRef exception As  _
            System.Exception) As  _
              Boolean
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
    
    Public Overloads Shared Function Deserialize(input As  _
            String, ByRef obj As  _
            TeilbekanntesDatumMitUnbekannt) As  _
              Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' The whole wrapper is parsed, including a nested teilbekanntesDatum element, which in turn
    ''' relies on its own choice handling.
    ''' </summary>
    Public Overloads Shared Function Deserialize(input As  _
            String) As  _
              TeilbekanntesDatumMitUnbekannt
        Dim sr As  _
              System.IO.StringReader = Nothing
        Try
            sr = New _
              System.IO.StringReader(input)
            Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(sr)),TeilbekanntesDatumMitUnbekannt)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' The stream is not closed here and stays with the caller.
    ''' </summary>
    Public Overloads Shared Function Deserialize(s As  _
            System.IO.Stream) As  _
              TeilbekanntesDatumMitUnbekannt
        Return CType(Serializer.Deserialize(s),TeilbekanntesDatumMitUnbekannt)
    End Function
    
    Public Overridable Overloads  _
            Function SaveToFile(fileName As  _
            String, [encoding] As  _
            System.Text.Encoding, ByRef exception As  _
            System.Exception) As  _
            Boolean
        exception = Nothing
        Try
            SaveToFile(fileName, [encoding])
            Return True
        Catch e As System.Exception
            exception = e
            Return False
        End Try
    End Function
    
    Public Overridable Overloads  _
            Function SaveToFile(fileName As  _
            String, ByRef exception As  _
            System.Exception) As  _
            Boolean
        Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
    End Function
    
    Public Overridable Overloads  _
            Sub SaveToFile(fileName As  _
            String)
        SaveToFile(fileName, System.Text.Encoding.UTF8)
    End Sub
    
    ''' <summary>
    ''' Serializes first, then overwrites the file with the result and a trailing line break.
    ''' </summary>
    Public Overridable Overloads Sub SaveToFile(fileName As String, [encoding] As System.Text.Encoding)
        Dim sw As System.IO.StreamWriter = Nothing
        Try
            Dim xml As String = Me.Serialize([encoding])
            sw = New System.IO.StreamWriter(fileName, false, [encoding])
            sw.WriteLine(xml)
            sw.Close
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' Any I/O or parse error is returned through exception with a False result instead of being
    ''' thrown.
    ''' </summary>
    Public Overloads Shared Function LoadFromFile(fileName As String, [encoding] As System.Text.Encoding, ByRef obj As TeilbekanntesDatumMitUnbekannt, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName, [encoding])
            Return true
        Catch e As System.Exception
            exception = e
            Return false
        End Try
    End Function
    
    Public Overloads Shared Function LoadFromFile(fileName As String, ByRef obj As TeilbekanntesDatumMitUnbekannt, ByRef exception As System.Exception) As Boolean
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
    End Function
    
    Public Overloads Shared Function LoadFromFile(fileName As String, ByRef obj As TeilbekanntesDatumMitUnbekannt) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Overloads Shared Function LoadFromFile(fileName As String) As TeilbekanntesDatumMitUnbekannt
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
    End Function
    
    ''' <summary>
    ''' Reads the entire file as text, releases it, and then parses that text with
    ''' Deserialize(String).
    ''' </summary>
    Public Overloads Shared Function LoadFromFile(fileName As String, [encoding] As System.Text.Encoding) As TeilbekanntesDatumMitUnbekannt
        Dim fs As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            fs = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(fs, [encoding])
            Dim xml As String = sr.ReadToEnd()
            sr.Close
            fs.Close
            Return Deserialize(xml)
        Finally
            If (Not (fs) Is Nothing) Then
                fs.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
End Class

''' <summary>
''' Names the element that TeilbekanntesDatum.Item is written as. The elements are unqualified,
''' hence the empty namespace before the colon.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.osci.de/xinneres/datum/2", IncludeInSchema:=false)>  _
Public Enum ItemChoiceType
    ''' <summary>
    ''' This member comes first, so it has the underlying value 0, which is the selector a new
    ''' TeilbekanntesDatum starts with.
    ''' </summary>
    <System.Xml.Serialization.XmlEnumAttribute(":jahr")> jahr
    <System.Xml.Serialization.XmlEnumAttribute(":jahrMonat")> jahrMonat
    ''' <summary>
    ''' The only choice whose value is typed Date; the other two carry a String.
    ''' </summary>
    <System.Xml.Serialization.XmlEnumAttribute(":jahrMonatTag")> jahrMonatTag
End Enum
