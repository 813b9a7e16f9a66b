' Holds four parts of a request message as plain properties and converts each part to and from XML
' through XmlSerializer, with every class in the same XML namespace. The class with the extra
' requests holds an instance of the class with the hearing-waiver reasoning, so serializing it
' writes that child as a subelement. The other two classes stand alone. Every class carries the
' same helpers: Serialize builds indented text in memory, SaveToFile writes that text to disk,
' LoadFromFile reads a whole file and passes it to Deserialize, and the Try-style overloads wrap
' the throwing ones and report failure through a Boolean and an output exception. XmlSerializer
' calls the ShouldSerialize methods for each property to decide whether to write its element, and
' each class creates its own serializer once in a shared field.
Option Strict On
Option Explicit On


Imports System
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO


'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenAuswahl_erlassBeschlussantragsBegruendungAntragsBegruendung758aAbs1UndAbs4ZPO
    
    ''' <summary>
    ''' Text for the first reasoning element. It stays Nothing until assigned, and while it is
    ''' Nothing or empty the element is left out of the XML.
    ''' </summary>
    Private mantragsBegruendung758aAbs1ZPO As String
    
    ''' <summary>
    ''' Second reasoning text, independent of the first. Both may be set, so one object can emit
    ''' zero, one or two elements.
    ''' </summary>
    Private mantragsBegruendung758aAbs4ZPO As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("antragsBegruendung.758aAbs.1ZPO")>  _
    Public Property antragsBegruendung758aAbs1ZPO() As String
        Get
            ' Returns the backing field as stored; neither accessor trims or validates.
            Return Me.mantragsBegruendung758aAbs1ZPO
        End Get
        Set
            ' Accepts any string, including Nothing and "". Both count as absent when serializing.
            Me.mantragsBegruendung758aAbs1ZPO = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("antragsBegruendung.758aAbs.4ZPO")>  _
    Public Property antragsBegruendung758aAbs4ZPO() As String
        Get
            Return Me.mantragsBegruendung758aAbs4ZPO
        End Get
        Set
            Me.mantragsBegruendung758aAbs4ZPO = value
        End Set
    End Property
    
#Region "Serialize/Deserialize"
    
    ''' <summary>
    ''' Serializes current nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenAuswahl_erlassBeschlussantragsBegruendungAntragsBegruendung758aAbs1UndAbs4ZPO object into an XML encoded string
    ''' </summary>
    ''' <returns>string (XML)</returns>
    Public Overridable Function Serialize() As String
        ' Declared outside the Try so the Finally block can dispose whatever was created, even
        ' when a later step throws.
        Dim r As StreamReader = Nothing
        Dim s As MemoryStream = Nothing
        Try
            ' The XML is built entirely in memory; nothing reaches a file or a caller's stream
            ' from this method.
            s = New MemoryStream()
            Dim w As XmlWriter = Nothing
            ' Two-space indentation and one attribute per line change only whitespace, so
            ' Deserialize reads the result back to the same values.
            Dim settings = New System.Xml.XmlWriterSettings With {
                .Indent = True,
                .IndentChars = "  ",
                .NewLineOnAttributes = True
            }
            
            ' No Encoding is set, so the writer uses the XmlWriterSettings default of UTF-8.
            w = XmlWriter.Create(s, settings)
            ' Uses the cached serializer for this exact type. Properties whose ShouldSerialize
            ' method returns False are skipped.
            SerializerXml.Serialize(w, Me)
            
            ' Writing leaves the position at the end of the stream. Rewinding to 0 lets the reader
            ' see the written bytes instead of returning an empty string.
            s.Seek(0, SeekOrigin.Begin)
            ' StreamReader honours a byte order mark if one was written, and decodes the bytes
            ' back into a string.
            r = New StreamReader(s)
            Return r.ReadToEnd
        Finally
            ' Disposing the reader also closes the memory stream it wraps, so the second Dispose
            ' on s does nothing further.
            If  r IsNot Nothing Then r.Dispose()
            If  s IsNot Nothing Then s.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Deserializes a XML string into a nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenAuswahl_erlassBeschlussantragsBegruendungAntragsBegruendung758aAbs1UndAbs4ZPO object
    ''' </summary>
    ''' <param name="input">string (XML)</param>
    ''' <param name="obj">Output nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenAuswahl_erlassBeschlussantragsBegruendungAntragsBegruendung758aAbs1UndAbs4ZPO object</param>
    ''' <param name="exception">Output Exception value</param>
    Public Shared Function Deserialize(ByVal input As String, _
                ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenAuswahl_erlassBeschlussantragsBegruendungAntragsBegruendung758aAbs1UndAbs4ZPO, _
                ByRef exception As Exception) As Boolean
        ' Both outputs are cleared first, so a failed call never leaves a stale object or
        ' exception from an earlier use of the same variables.
        exception = Nothing
        obj = Nothing
        Try
            ' Delegates to the throwing overload; a parse error or a wrong root element surfaces
            ' there as an exception.
            obj = Deserialize(input)
            Return True
        Catch  ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' For callers that need only success or failure. The exception is captured in a local and
    ''' dropped.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, _
                ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenAuswahl_erlassBeschlussantragsBegruendungAntragsBegruendung758aAbs1UndAbs4ZPO) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Throwing form that the other string overloads rely on.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenAuswahl_erlassBeschlussantragsBegruendungAntragsBegruendung758aAbs1UndAbs4ZPO
        Dim sr As StringReader = Nothing
        Try
            ' A Nothing input makes StringReader throw ArgumentNullException before any XML is
            ' read.
            sr = New StringReader(input)
            ' Malformed XML or an unexpected root element makes XmlSerializer throw
            ' InvalidOperationException; the CType only narrows the Object result to this class.
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)), nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenAuswahl_erlassBeschlussantragsBegruendungAntragsBegruendung758aAbs1UndAbs4ZPO)
        Finally
            ' Runs whether deserialization returned or threw.
            If  sr IsNot Nothing Then sr.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Deserializes XML documant from Stream (binding function)
    ''' </summary>
    ''' <param name="s">Stream object</param>
    ''' <returns>nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenAuswahl_erlassBeschlussantragsBegruendungAntragsBegruendung758aAbs1UndAbs4ZPO object</returns>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenAuswahl_erlassBeschlussantragsBegruendungAntragsBegruendung758aAbs1UndAbs4ZPO
        ' Reads from the caller's stream at its current position and does not dispose it; the
        ' caller keeps ownership.
        Return CType(SerializerXml.Deserialize(s), nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenAuswahl_erlassBeschlussantragsBegruendungAntragsBegruendung758aAbs1UndAbs4ZPO)
    End Function

    ''' <summary>
    ''' Serializes current nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenAuswahl_erlassBeschlussantragsBegruendungAntragsBegruendung758aAbs1UndAbs4ZPO object into file
    ''' </summary>
    ''' <param name="fileName">Full path of outupt xml file</param>
    ''' <param name="exception">Output Exception value if failed</param>
    ''' <returns>True is succeded otherwise false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, _
                ByRef exception As Exception) As Boolean
        ' Reset so that a success leaves exception as Nothing, even if the variable held an
        ' earlier error.
        exception = Nothing
        Try
            ' Failures from serialization, path checks or file I/O all land in the Catch below.
            SaveToFile(fileName)
            Return True
        Catch  e As Exception
            exception = e
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Creates the file or overwrites an existing one. The directory must already exist, otherwise
    ''' CreateText throws DirectoryNotFoundException.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            ' Serializing before the file is opened means a serialization error leaves any
            ' existing file untouched.
            Dim xml = Serialize()
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            ' CreateText opens a UTF-8 writer and truncates earlier content.
            sw = xmlFile.CreateText()
            ' WriteLine adds a line break after the closing tag; that trailing whitespace is
            ' ignored when the file is loaded again.
            sw.WriteLine(xml)
            ' Close flushes the buffered text to disk. The Dispose in Finally covers paths where
            ' an exception skipped this line.
            sw.Close()
        Finally
            If  sw IsNot Nothing Then sw.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Deserializes XML from file into an nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenAuswahl_erlassBeschlussantragsBegruendungAntragsBegruendung758aAbs1UndAbs4ZPO object
    ''' </summary>
    ''' <param name="fileName">String Xml file path</param>
    ''' <param name="obj">Output nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenAuswahl_erlassBeschlussantragsBegruendungAntragsBegruendung758aAbs1UndAbs4ZPO object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>True if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, _
                ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenAuswahl_erlassBeschlussantragsBegruendungAntragsBegruendung758aAbs1UndAbs4ZPO, _
                ByRef exception As Exception) As Boolean
        ' Cleared so a failed load hands back obj as Nothing.
        exception = Nothing
        obj = Nothing
        Try
            ' A missing file, denied access and bad XML all end in the Catch below.
            obj = LoadFromFile(fileName)
            Return True
        Catch  ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Boolean-only form; the cause of a failure is discarded.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, _
                ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenAuswahl_erlassBeschlussantragsBegruendungAntragsBegruendung758aAbs1UndAbs4ZPO) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Throwing form that reads the file and then parses the text.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenAuswahl_erlassBeschlussantragsBegruendungAntragsBegruendung758aAbs1UndAbs4ZPO
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' FileMode.Open requires the file to exist, so a missing path raises
            ' FileNotFoundException rather than creating an empty file. Access is read-only.
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            ' The whole file is read into one string, so parsing takes the same path as
            ' Deserialize(String).
            Dim xmlString = sr.ReadToEnd()
            ' Closed before parsing so the file handle is released during the XML step; the
            ' Finally disposals repeat this without effect.
            sr.Close()
            fs.Close()
            
            ' Parse exceptions propagate to the caller after the Finally block runs.
            Return Deserialize(xmlString)
        Finally
            If  fs IsNot Nothing Then fs.Dispose()
            If  sr IsNot Nothing Then sr.Dispose()
        End Try
    End Function

#End Region

#Region "ShouldSerialize"
    
    ''' <summary>
    ''' Test whether antragsBegruendung758aAbs1ZPO should be serialized into XML
    ''' </summary>
    Public Overridable Function ShouldSerializeantragsBegruendung758aAbs1ZPO() As Boolean
        ' XmlSerializer finds this method by its name. Nothing or "" returns False and no element
        ' is written; "x" returns True and yields one element.
        Return Not String.IsNullOrEmpty(antragsBegruendung758aAbs1ZPO)
    End Function
    
    ''' <summary>
    ''' Test whether antragsBegruendung758aAbs4ZPO should be serialized into XML
    ''' </summary>
    Public Overridable Function ShouldSerializeantragsBegruendung758aAbs4ZPO() As Boolean
        ' Same rule, checked independently, so setting only this text produces just its element.
        Return Not String.IsNullOrEmpty(antragsBegruendung758aAbs4ZPO)
    End Function
    
#End Region
    
    ' All the serialization stuff
#Region "XmlSerializer implementation"

    ''' <summary>
    ''' XmlSerializer Private Member.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer

    ''' <summary>
    ''' XmlSerializer Private Static accessor.
    ''' </summary>
    ''' <value>XmlSerializer value.</value>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            ' Built on first access and reused afterwards. The shared field belongs to this class
            ' alone, so each class builds its own serializer.
            If  _serializerXml Is Nothing Then _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenAuswahl_erlassBeschlussantragsBegruendungAntragsBegruendung758aAbs1UndAbs4ZPO))
            Return _serializerXml
        End Get
    End Property

#End Region
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenZusaetzlicheAntraege
    
    ''' <summary>
    ''' Becomes True on the first assignment through the forwarding property and stays True.
    ''' </summary>
    Private _shouldSerializeantragdirektweiterleitungAnGV As Boolean
    
    ''' <summary>
    ''' Becomes True on the first assignment through the copy-issuance property and stays True.
    ''' </summary>
    Private _shouldSerializeantragerteilungEinerAusfertigung As Boolean
    
    ''' <summary>
    ''' Defaults to True, so a newly built object already carries True for this request and writes
    ''' it unless changed.
    ''' </summary>
    Private mantragerteilungEinerAusfertigung As Boolean = true
    
    ''' <summary>
    ''' Also defaults to True, so both Boolean requests appear in the XML of a new object.
    ''' </summary>
    Private mantragdirektweiterleitungAnGV As Boolean = true
    
    ''' <summary>
    ''' Nested object written as its own child element. Nothing means the whole child element is
    ''' omitted.
    ''' </summary>
    Private mantragabsehenanhoerungSchuldner As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenZusaetzlicheAntraegeAntragabsehenanhoerungSchuldner
    
    ''' <summary>
    ''' Free-text further requests. Each array item becomes its own repeated element without a
    ''' wrapper, and a Nothing array writes none.
    ''' </summary>
    Private mweitererAntrag() As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("antrag.erteilungEinerAusfertigung")>  _
    Public Property antragerteilungEinerAusfertigung() As Boolean
        Get
            Return Me.mantragerteilungEinerAusfertigung
        End Get
        Set
            ' Assigning False still leaves the element in the output, only with false as its
            ' value.
            Me.mantragerteilungEinerAusfertigung = value
            ' The flag is set even when the assigned value equals the current one.
            Me._shouldSerializeantragerteilungEinerAusfertigung = true
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("antrag.direktweiterleitungAnGV")>  _
    Public Property antragdirektweiterleitungAnGV() As Boolean
        Get
            Return Me.mantragdirektweiterleitungAnGV
        End Get
        Set
            ' Any assignment, including True over the default True, goes through here.
            Me.mantragdirektweiterleitungAnGV = value
            ' Marks the assignment; nothing in this class sets the flag back to False.
            Me._shouldSerializeantragdirektweiterleitungAnGV = true
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("antrag.absehen.anhoerungSchuldner")>  _
    Public Property antragabsehenanhoerungSchuldner() As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenZusaetzlicheAntraegeAntragabsehenanhoerungSchuldner
        Get
            ' Returns the child object itself, so changes made through it show up in this object's
            ' next serialization.
            Return Me.mantragabsehenanhoerungSchuldner
        End Get
        Set
            ' Assigning Nothing removes the child element from later output.
            Me.mantragabsehenanhoerungSchuldner = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("weitererAntrag")>  _
    Public Property weitererAntrag() As String()
        Get
            ' Returns the array reference itself, so edits made by the caller to its items show up
            ' in later serialization.
            Return Me.mweitererAntrag
        End Get
        Set
            ' Stores the caller's array reference; Nothing and an empty array both produce no
            ' further-request elements.
            Me.mweitererAntrag = value
        End Set
    End Property
    
#Region "Serialize/Deserialize"
    
    ''' <summary>
    ''' Serializes current nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenZusaetzlicheAntraege object into an XML encoded string
    ''' </summary>
    ''' <returns>string (XML)</returns>
    Public Overridable Function Serialize() As String
        Dim r As StreamReader = Nothing
        Dim s As MemoryStream = Nothing
        Try
            ' The XML text is built in memory before it is returned.
            s = New MemoryStream()
            Dim w As XmlWriter = Nothing
            Dim settings = New System.Xml.XmlWriterSettings With {
                .Indent = True,
                .IndentChars = "  ",
                .NewLineOnAttributes = True
            }
            
            w = XmlWriter.Create(s, settings)
            ' Writes the two Boolean elements, the child element when assigned, and one element
            ' per further request.
            SerializerXml.Serialize(w, Me)
            
            ' Rewinds so the reader starts at the first written byte.
            s.Seek(0, SeekOrigin.Begin)
            r = New StreamReader(s)
            Return r.ReadToEnd
        Finally
            ' Disposing the reader closes the memory stream as well.
            If  r IsNot Nothing Then r.Dispose()
            If  s IsNot Nothing Then s.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Deserializes a XML string into a nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenZusaetzlicheAntraege object
    ''' </summary>
    ''' <param name="input">string (XML)</param>
    ''' <param name="obj">Output nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenZusaetzlicheAntraege object</param>
    ''' <param name="exception">Output Exception value</param>
    Public Shared Function Deserialize(ByVal input As String, _
                ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenZusaetzlicheAntraege, _
                ByRef exception As Exception) As Boolean
        ' Clears both outputs so stale values from an earlier call cannot survive a failure.
        exception = Nothing
        obj = Nothing
        Try
            ' Any exception from the throwing overload is caught below.
            obj = Deserialize(input)
            Return True
        Catch  ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(ByVal input As String, _
                ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenZusaetzlicheAntraege) As Boolean
        ' The cause of a failure is dropped; only the Boolean reaches the caller.
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(ByVal input As String) As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenZusaetzlicheAntraege
        Dim sr As StringReader = Nothing
        Try
            ' A Nothing input throws ArgumentNullException here.
            sr = New StringReader(input)
            ' Elements missing from the XML keep their field defaults, so an absent Boolean
            ' request reads back as True.
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)), nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenZusaetzlicheAntraege)
        Finally
            If  sr IsNot Nothing Then sr.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Deserializes XML documant from Stream (binding function)
    ''' </summary>
    ''' <param name="s">Stream object</param>
    ''' <returns>nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenZusaetzlicheAntraege object</returns>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenZusaetzlicheAntraege
        ' The caller's stream is read from its current position and left open.
        Return CType(SerializerXml.Deserialize(s), nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenZusaetzlicheAntraege)
    End Function

    ''' <summary>
    ''' Serializes current nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenZusaetzlicheAntraege object into file
    ''' </summary>
    ''' <param name="fileName">Full path of outupt xml file</param>
    ''' <param name="exception">Output Exception value if failed</param>
    ''' <returns>True is succeded otherwise false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, _
                ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            ' Wraps the throwing overload and reports any failure through the output parameter.
            SaveToFile(fileName)
            Return True
        Catch  e As Exception
            exception = e
            Return False
        End Try
    End Function

    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            ' Serialization runs before the target file is created or truncated.
            Dim xml = Serialize()
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            ' Overwrites an existing file; a missing directory throws.
            sw = xmlFile.CreateText()
            sw.WriteLine(xml)
            ' Flushes the text; the Finally block covers early exits.
            sw.Close()
        Finally
            If  sw IsNot Nothing Then sw.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Deserializes XML from file into an nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenZusaetzlicheAntraege object
    ''' </summary>
    ''' <param name="fileName">String Xml file path</param>
    ''' <param name="obj">Output nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenZusaetzlicheAntraege object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>True if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, _
                ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenZusaetzlicheAntraege, _
                ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' A missing file or invalid XML leaves obj as Nothing.
            obj = LoadFromFile(fileName)
            Return True
        Catch  ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, _
                ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenZusaetzlicheAntraege) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenZusaetzlicheAntraege
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' Opening fails with FileNotFoundException when the path does not exist.
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            ' The full text is read before parsing starts.
            Dim xmlString = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            
            ' Reuses the string parser, so file and string input behave alike.
            Return Deserialize(xmlString)
        Finally
            If  fs IsNot Nothing Then fs.Dispose()
            If  sr IsNot Nothing Then sr.Dispose()
        End Try
    End Function

#End Region

#Region "ShouldSerialize"
    
    ''' <summary>
    ''' Test whether antragerteilungEinerAusfertigung should be serialized into XML
    ''' </summary>
    Public Overridable Function ShouldSerializeantragerteilungEinerAusfertigung() As Boolean
        ' The Boolean is boxed and compared with Nothing. A boxed value never equals Nothing, so
        ' this always returns True and the element is written for both True and False; for
        ' example, a new object writes true.
        Return Not object.Equals(Me.mantragerteilungEinerAusfertigung, Nothing)
    End Function
    
    ''' <summary>
    ''' Test whether antragdirektweiterleitungAnGV should be serialized into XML
    ''' </summary>
    Public Overridable Function ShouldSerializeantragdirektweiterleitungAnGV() As Boolean
        ' Same comparison, so this element is always written as well, whatever its value.
        Return Not object.Equals(Me.mantragdirektweiterleitungAnGV, Nothing)
    End Function
    
    ''' <summary>
    ''' Test whether antragabsehenanhoerungSchuldner should be serialized into XML
    ''' </summary>
    Public Overridable Function ShouldSerializeantragabsehenanhoerungSchuldner() As Boolean
        ' The only check here whose result varies: True when a child object is assigned, False
        ' when the field is Nothing, which drops the whole child element.
        Return Not object.Equals(Me.mantragabsehenanhoerungSchuldner, Nothing)
    End Function
    
#End Region
    
    ' All the serialization stuff
#Region "XmlSerializer implementation"

    ''' <summary>
    ''' XmlSerializer Private Member.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer

    ''' <summary>
    ''' XmlSerializer Private Static accessor.
    ''' </summary>
    ''' <value>XmlSerializer value.</value>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            ' Built once for this class on first access and reused by all of its Serialize and
            ' Deserialize calls.
            If  _serializerXml Is Nothing Then _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenZusaetzlicheAntraege))
            Return _serializerXml
        End Get
    End Property

#End Region
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenZusaetzlicheAntraegeAntragabsehenanhoerungSchuldner
    
    ''' <summary>
    ''' Text of the reasoning, written as a single child element when it is non-empty.
    ''' </summary>
    Private mantragbegruendung As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("antrag.begruendung")>  _
    Public Property antragbegruendung() As String
        Get
            ' Returns the stored text unchanged.
            Return Me.mantragbegruendung
        End Get
        Set
            ' Nothing and "" are both treated as absent when serializing.
            Me.mantragbegruendung = value
        End Set
    End Property
    
#Region "Serialize/Deserialize"
    
    ''' <summary>
    ''' Serializes current nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenZusaetzlicheAntraegeAntragabsehenanhoerungSchuldner object into an XML encoded string
    ''' </summary>
    ''' <returns>string (XML)</returns>
    Public Overridable Function Serialize() As String
        Dim r As StreamReader = Nothing
        Dim s As MemoryStream = Nothing
        Try
            ' XML is assembled in memory.
            s = New MemoryStream()
            Dim w As XmlWriter = Nothing
            Dim settings = New System.Xml.XmlWriterSettings With {
                .Indent = True,
                .IndentChars = "  ",
                .NewLineOnAttributes = True
            }
            
            w = XmlWriter.Create(s, settings)
            ' Writes at most one element, the reasoning text.
            SerializerXml.Serialize(w, Me)
            
            ' Returns to the start so the written bytes can be read back.
            s.Seek(0, SeekOrigin.Begin)
            r = New StreamReader(s)
            Return r.ReadToEnd
        Finally
            ' Disposing the reader releases the memory stream as well.
            If  r IsNot Nothing Then r.Dispose()
            If  s IsNot Nothing Then s.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Deserializes a XML string into a nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenZusaetzlicheAntraegeAntragabsehenanhoerungSchuldner object
    ''' </summary>
    ''' <param name="input">string (XML)</param>
    ''' <param name="obj">Output nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenZusaetzlicheAntraegeAntragabsehenanhoerungSchuldner object</param>
    ''' <param name="exception">Output Exception value</param>
    Public Shared Function Deserialize(ByVal input As String, _
                ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenZusaetzlicheAntraegeAntragabsehenanhoerungSchuldner, _
                ByRef exception As Exception) As Boolean
        ' Outputs are cleared before parsing is attempted.
        exception = Nothing
        obj = Nothing
        Try
            ' Parse failures are caught and reported below.
            obj = Deserialize(input)
            Return True
        Catch  ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(ByVal input As String, _
                ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenZusaetzlicheAntraegeAntragabsehenanhoerungSchuldner) As Boolean
        ' Drops the exception and returns only success or failure.
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(ByVal input As String) As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenZusaetzlicheAntraegeAntragabsehenanhoerungSchuldner
        Dim sr As StringReader = Nothing
        Try
            ' Throws ArgumentNullException on a Nothing input.
            sr = New StringReader(input)
            ' A root element that does not match this class raises InvalidOperationException.
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)), nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenZusaetzlicheAntraegeAntragabsehenanhoerungSchuldner)
        Finally
            If  sr IsNot Nothing Then sr.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Deserializes XML documant from Stream (binding function)
    ''' </summary>
    ''' <param name="s">Stream object</param>
    ''' <returns>nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenZusaetzlicheAntraegeAntragabsehenanhoerungSchuldner object</returns>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenZusaetzlicheAntraegeAntragabsehenanhoerungSchuldner
        ' The stream stays owned and open by the caller.
        Return CType(SerializerXml.Deserialize(s), nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenZusaetzlicheAntraegeAntragabsehenanhoerungSchuldner)
    End Function

    ''' <summary>
    ''' Serializes current nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenZusaetzlicheAntraegeAntragabsehenanhoerungSchuldner object into file
    ''' </summary>
    ''' <param name="fileName">Full path of outupt xml file</param>
    ''' <param name="exception">Output Exception value if failed</param>
    ''' <returns>True is succeded otherwise false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, _
                ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            ' Any I/O or serialization failure becomes a False return.
            SaveToFile(fileName)
            Return True
        Catch  e As Exception
            exception = e
            Return False
        End Try
    End Function

    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            ' Serializing first keeps an existing file untouched if this step fails.
            Dim xml = Serialize()
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            ' Creates or truncates the target file for UTF-8 text.
            sw = xmlFile.CreateText()
            sw.WriteLine(xml)
            ' Flushes to disk; Dispose in Finally handles exceptional exits.
            sw.Close()
        Finally
            If  sw IsNot Nothing Then sw.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Deserializes XML from file into an nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenZusaetzlicheAntraegeAntragabsehenanhoerungSchuldner object
    ''' </summary>
    ''' <param name="fileName">String Xml file path</param>
    ''' <param name="obj">Output nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenZusaetzlicheAntraegeAntragabsehenanhoerungSchuldner object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>True if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, _
                ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenZusaetzlicheAntraegeAntragabsehenanhoerungSchuldner, _
                ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' A missing file or bad XML yields False through the Catch.
            obj = LoadFromFile(fileName)
            Return True
        Catch  ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, _
                ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenZusaetzlicheAntraegeAntragabsehenanhoerungSchuldner) As Boolean
        ' Only the Boolean outcome reaches the caller.
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenZusaetzlicheAntraegeAntragabsehenanhoerungSchuldner
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' The file must exist; it is opened read-only.
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            ' Reads the complete text before parsing.
            Dim xmlString = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            
            ' Uses the same parser as string input.
            Return Deserialize(xmlString)
        Finally
            If  fs IsNot Nothing Then fs.Dispose()
            If  sr IsNot Nothing Then sr.Dispose()
        End Try
    End Function

#End Region

#Region "ShouldSerialize"
    
    ''' <summary>
    ''' Test whether antragbegruendung should be serialized into XML
    ''' </summary>
    Public Overridable Function ShouldSerializeantragbegruendung() As Boolean
        ' Nothing or "" skips the reasoning element. A child object assigned without reasoning
        ' therefore serializes as an empty element under its parent.
        Return Not String.IsNullOrEmpty(antragbegruendung)
    End Function
    
#End Region
    
    ' All the serialization stuff
#Region "XmlSerializer implementation"

    ''' <summary>
    ''' XmlSerializer Private Member.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer

    ''' <summary>
    ''' XmlSerializer Private Static accessor.
    ''' </summary>
    ''' <value>XmlSerializer value.</value>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            ' Created once for this class and reused afterwards.
            If  _serializerXml Is Nothing Then _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenZusaetzlicheAntraegeAntragabsehenanhoerungSchuldner))
            Return _serializerXml
        End Get
    End Property

#End Region
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenVersicherung
    
    ''' <summary>
    ''' Becomes True on the first assignment through the property and stays True.
    ''' </summary>
    Private _shouldSerializeversicherung753aSatz1ZPO As Boolean
    
    ''' <summary>
    ''' Defaults to True. With the check below, this assurance element is always present, written as
    ''' true unless set to False.
    ''' </summary>
    Private mversicherung753aSatz1ZPO As Boolean = true
    
    ''' <summary>
    ''' Further assurances as free text. Each item is written as its own repeated element; Nothing
    ''' writes none.
    ''' </summary>
    Private mversicherungweitere() As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("versicherung.753aSatz1ZPO")>  _
    Public Property versicherung753aSatz1ZPO() As Boolean
        Get
            ' Returns the stored Boolean.
            Return Me.mversicherung753aSatz1ZPO
        End Get
        Set
            ' Assigning False still writes the element, with the value false.
            Me.mversicherung753aSatz1ZPO = value
            ' Set on every assignment and never cleared here.
            Me._shouldSerializeversicherung753aSatz1ZPO = true
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("versicherung.weitere")>  _
    Public Property versicherungweitere() As String()
        Get
            ' Returns the array reference itself, so caller edits show up in later output.
            Return Me.mversicherungweitere
        End Get
        Set
            ' Stores the caller's reference; Nothing is accepted.
            Me.mversicherungweitere = value
        End Set
    End Property
    
#Region "Serialize/Deserialize"
    
    ''' <summary>
    ''' Serializes current nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenVersicherung object into an XML encoded string
    ''' </summary>
    ''' <returns>string (XML)</returns>
    Public Overridable Function Serialize() As String
        Dim r As StreamReader = Nothing
        Dim s As MemoryStream = Nothing
        Try
            ' Builds the XML in memory.
            s = New MemoryStream()
            Dim w As XmlWriter = Nothing
            Dim settings = New System.Xml.XmlWriterSettings With {
                .Indent = True,
                .IndentChars = "  ",
                .NewLineOnAttributes = True
            }
            
            w = XmlWriter.Create(s, settings)
            ' Always writes the assurance element, followed by one element per further assurance.
            SerializerXml.Serialize(w, Me)
            
            ' Rewinds before reading the written bytes back.
            s.Seek(0, SeekOrigin.Begin)
            r = New StreamReader(s)
            Return r.ReadToEnd
        Finally
            ' Disposing the reader closes the memory stream as well.
            If  r IsNot Nothing Then r.Dispose()
            If  s IsNot Nothing Then s.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Deserializes a XML string into a nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenVersicherung object
    ''' </summary>
    ''' <param name="input">string (XML)</param>
    ''' <param name="obj">Output nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenVersicherung object</param>
    ''' <param name="exception">Output Exception value</param>
    Public Shared Function Deserialize(ByVal input As String, _
                ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenVersicherung, _
                ByRef exception As Exception) As Boolean
        ' Outputs are reset before any parsing is attempted.
        exception = Nothing
        obj = Nothing
        Try
            ' Exceptions from the throwing overload are caught below.
            obj = Deserialize(input)
            Return True
        Catch  ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(ByVal input As String, _
                ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenVersicherung) As Boolean
        Dim exception As Exception = Nothing
        ' Returns success only; the exception is dropped.
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(ByVal input As String) As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenVersicherung
        Dim sr As StringReader = Nothing
        Try
            ' A Nothing input throws ArgumentNullException.
            sr = New StringReader(input)
            ' An assurance element missing from the input leaves the field default, so it reads
            ' back as True.
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)), nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenVersicherung)
        Finally
            If  sr IsNot Nothing Then sr.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Deserializes XML documant from Stream (binding function)
    ''' </summary>
    ''' <param name="s">Stream object</param>
    ''' <returns>nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenVersicherung object</returns>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenVersicherung
        ' Reads from the caller's stream and leaves it open.
        Return CType(SerializerXml.Deserialize(s), nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenVersicherung)
    End Function

    ''' <summary>
    ''' Serializes current nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenVersicherung object into file
    ''' </summary>
    ''' <param name="fileName">Full path of outupt xml file</param>
    ''' <param name="exception">Output Exception value if failed</param>
    ''' <returns>True is succeded otherwise false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, _
                ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            ' Wraps the throwing form and reports failure through the output parameter.
            SaveToFile(fileName)
            Return True
        Catch  e As Exception
            exception = e
            Return False
        End Try
    End Function

    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            ' Serialization happens before the file is touched.
            Dim xml = Serialize()
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            ' Creates or overwrites the file; the directory must exist.
            sw = xmlFile.CreateText()
            sw.WriteLine(xml)
            ' Flushes the text; Finally covers early exits.
            sw.Close()
        Finally
            If  sw IsNot Nothing Then sw.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Deserializes XML from file into an nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenVersicherung object
    ''' </summary>
    ''' <param name="fileName">String Xml file path</param>
    ''' <param name="obj">Output nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenVersicherung object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>True if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, _
                ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenVersicherung, _
                ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' A missing file or invalid XML gives False with obj left as Nothing.
            obj = LoadFromFile(fileName)
            Return True
        Catch  ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, _
                ByRef obj As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenVersicherung) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenVersicherung
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' FileMode.Open fails when the file does not exist.
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            ' Loads the entire file into memory before parsing.
            Dim xmlString = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            
            ' Parses through the string overload.
            Return Deserialize(xmlString)
        Finally
            If  fs IsNot Nothing Then fs.Dispose()
            If  sr IsNot Nothing Then sr.Dispose()
        End Try
    End Function

#End Region

#Region "ShouldSerialize"
    
    ''' <summary>
    ''' Test whether versicherung753aSatz1ZPO should be serialized into XML
    ''' </summary>
    Public Overridable Function ShouldSerializeversicherung753aSatz1ZPO() As Boolean
        ' Comparing a boxed Boolean with Nothing is never equal, so this always returns True and
        ' the assurance element is always written.
        Return Not object.Equals(Me.mversicherung753aSatz1ZPO, Nothing)
    End Function
    
#End Region
    
    ' All the serialization stuff
#Region "XmlSerializer implementation"

    ''' <summary>
    ''' XmlSerializer Private Member.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer

    ''' <summary>
    ''' XmlSerializer Private Static accessor.
    ''' </summary>
    ''' <value>XmlSerializer value.</value>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            ' Built on first access for this class and cached in its own shared field.
            If  _serializerXml Is Nothing Then _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrdurchsuchungsanordnung2600001FachdatenAntragsdatenVersicherung))
            Return _serializerXml
        End Get
    End Property

#End Region
End Class
