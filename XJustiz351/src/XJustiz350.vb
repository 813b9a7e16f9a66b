' Models a three-level XML structure: the outer class holds zahlungsfrist, abweichenNachErmessen
' and a teilbetraege object, teilbetraege holds mindestRatenhoehe and an auswahl_turnus object,
' and auswahl_turnus holds a single Item written as either monatlich or sonstiger. Each class has
' the same persistence helpers, built on one cached XmlSerializer per class. Serialize produces
' indented text, Deserialize reads a string or a stream, and SaveToFile and LoadFromFile go
' through that string form. The Boolean-returning overloads wrap the throwing ones and hand back
' the caught exception. Serializing an outer object writes the nested objects as child elements,
' and the serializer consults each class's ShouldSerialize methods along the way.
Imports System
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Imports System.ComponentModel

''' <remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarungAuswahl_einverstaendnisEinverstaendnisWieFolgt
    
    Private _shouldSerializeabweichenNachErmessen As Boolean
    
    ''' <summary>
    ''' Free text with no format check. Nothing or an empty value leaves the element out of the XML
    ''' (see ShouldSerializezahlungsfrist).
    ''' </summary>
    Private mzahlungsfrist As String
    
    ''' <summary>
    ''' Stays Nothing until it is assigned or read from XML, and while it is Nothing no child
    ''' element is written for it.
    ''' </summary>
    Private mteilbetraege As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarungAuswahl_einverstaendnisEinverstaendnisWieFolgtTeilbetraege
    
    ''' <summary>
    ''' Starts as True, so a new object writes true. Deserializing XML that lacks this element also
    ''' yields True, because the serializer fills a freshly constructed instance.
    ''' </summary>
    Private mabweichenNachErmessen As Boolean = true
    
    ''' <summary>
    ''' One serializer shared by all instances of this class, built on first access through
    ''' SerializerXml.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer
    
    ''' <remarks/>
    Public Property zahlungsfrist() As String
        Get
            Return Me.mzahlungsfrist
        End Get
        Set
            Me.mzahlungsfrist = value
        End Set
    End Property
    
    ''' <remarks/>
    Public Property teilbetraege() As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarungAuswahl_einverstaendnisEinverstaendnisWieFolgtTeilbetraege
        Get
            Return Me.mteilbetraege
        End Get
        Set
            Me.mteilbetraege = value
        End Set
    End Property
    
    ''' <remarks/>
    Public Property abweichenNachErmessen() As Boolean
        Get
            Return Me.mabweichenNachErmessen
        End Get
        Set
            Me.mabweichenNachErmessen = value
            ' Records that the value was assigned. Whether the element is written is decided in
            ' ShouldSerializeabweichenNachErmessen.
            Me._shouldSerializeabweichenNachErmessen = true
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            ' The first Serialize or Deserialize call pays the cost of building the serializer,
            ' and later calls reuse the cached one.
            If (_serializerXml Is Nothing) Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarungAuswahl_einverstaendnisEinverstaendnisWieFolgt))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' XmlSerializer calls this by name before writing abweichenNachErmessen. The Boolean is boxed
    ''' into a non-null object, so Object.Equals with Nothing is always False. The method therefore
    ''' returns True for both values, and False is written as false rather than omitted.
    ''' </summary>
    Public Overridable Function ShouldSerializeabweichenNachErmessen() As Boolean
        Return Not Object.Equals(Me.mabweichenNachErmessen, Nothing)
    End Function
    
    ''' <summary>
    ''' Omits teilbetraege only when the reference is Nothing. A freshly created teilbetraege
    ''' instance is still written, and it carries mindestRatenhoehe with value 0.
    ''' </summary>
    Public Overridable Function ShouldSerializeteilbetraege() As Boolean
        Return Not Object.Equals(Me.mteilbetraege, Nothing)
    End Function
    
    ''' <summary>
    ''' Reads through the property. Nothing and the empty string both suppress the element, so an
    ''' empty zahlungsfrist comes back as Nothing after a round trip.
    ''' </summary>
    Public Overridable Function ShouldSerializezahlungsfrist() As Boolean
        Return Not String.IsNullOrEmpty(Me.zahlungsfrist)
    End Function
    
    Public Overridable Function Serialize() As String
        Dim reader As StreamReader = Nothing
        Dim mem As MemoryStream = Nothing
        Try 
            mem = New MemoryStream()
            ' Uses two-space indentation and puts each attribute on its own line. Deserialize
            ' accepts this layout back unchanged.
            Dim settings As New XmlWriterSettings With {.Indent = true, .IndentChars = "  ", .NewLineOnAttributes = true}
            Dim writer As XmlWriter = XmlWriter.Create(mem, settings)
            SerializerXml.Serialize(writer, Me)
            ' The writer leaves the stream positioned at its end. Without rewinding, ReadToEnd
            ' would return an empty string.
            mem.Seek(0, SeekOrigin.Begin)
            reader = New StreamReader(mem)
            Return reader.ReadToEnd
        Finally
            ' Disposing the reader also closes mem. Disposing mem afterwards is harmless and
            ' covers the case where the reader was never created.
            If (Not (reader) Is Nothing) Then
                reader.Dispose
            End If
            If (Not (mem) Is Nothing) Then
                mem.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Non-throwing form. obj and exception are reset first, so on failure obj is Nothing and on
    ''' success exception is Nothing. Any exception is caught and returned, including
    ''' ArgumentNullException from StringReader when input is Nothing.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarungAuswahl_einverstaendnisEinverstaendnisWieFolgt, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = Deserialize(input)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarungAuswahl_einverstaendnisEinverstaendnisWieFolgt) As Boolean
        ' Passing Nothing to the ByRef parameter discards the caught exception, so the caller
        ' learns of a failure only from the False result.
        Return Deserialize(input, obj, Nothing)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarungAuswahl_einverstaendnisEinverstaendnisWieFolgt
        Dim strReader As StringReader = Nothing
        Try 
            ' Malformed XML, or a root that does not match this type, surfaces as
            ' InvalidOperationException from XmlSerializer.Deserialize.
            strReader = New StringReader(input)
            Return DirectCast(SerializerXml.Deserialize(XmlReader.Create(strReader)),nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarungAuswahl_einverstaendnisEinverstaendnisWieFolgt)
        Finally
            If (Not (strReader) Is Nothing) Then
                strReader.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Reads from the current position of s and leaves the stream open, so the caller keeps
    ''' ownership and must close it.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarungAuswahl_einverstaendnisEinverstaendnisWieFolgt
        Return DirectCast(SerializerXml.Deserialize(s),nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarungAuswahl_einverstaendnisEinverstaendnisWieFolgt)
    End Function
    
    ''' <summary>
    ''' Returns False with the exception instead of throwing, for example when the directory does
    ''' not exist or access is denied.
    ''' </summary>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try 
            SaveToFile(fileName)
            Return true
        Catch e As Exception
            exception = e
            Return false
        End Try
    End Function
    
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try 
            ' Serialize runs before the file is opened. If it throws, an existing file at fileName
            ' is left unchanged.
            Dim xmlString As String = Serialize
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            ' CreateText creates the file, or truncates an existing one, and writes UTF-8 text.
            sw = xmlFile.CreateText
            ' WriteLine adds a line break after the XML. The XML reader ignores trailing
            ' whitespace after the root element, so the file still loads.
            sw.WriteLine(xmlString)
            sw.Close
        Finally
            ' Close above already released the file. This Dispose covers the case where WriteLine
            ' threw before Close ran.
            If (Not (sw) Is Nothing) Then
                sw.Dispose
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' Same contract as the three-argument Deserialize, but failures also include file errors such
    ''' as FileNotFoundException.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarungAuswahl_einverstaendnisEinverstaendnisWieFolgt, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = LoadFromFile(fileName)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarungAuswahl_einverstaendnisEinverstaendnisWieFolgt) As Boolean
        Return LoadFromFile(fileName, obj, Nothing)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarungAuswahl_einverstaendnisEinverstaendnisWieFolgt
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            ' FileMode.Open requires the file to exist. While the file is open, this constructor
            ' lets others read it but not write to it.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            ' The whole file is read into memory, and both streams are closed before parsing, so
            ' the file is no longer held open when XML errors are raised.
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            Return Deserialize(xmlString)
        Finally
            ' These calls release handles only when reading failed. After the explicit Close calls
            ' they have nothing left to do.
            If (Not (file) Is Nothing) Then
                file.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
End Class

''' <remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarungAuswahl_einverstaendnisEinverstaendnisWieFolgtTeilbetraege
    
    Private _shouldSerializemindestRatenhoehe As Boolean
    
    ''' <summary>
    ''' A Decimal defaults to 0, and ShouldSerializemindestRatenhoehe returns True for every value,
    ''' so a teilbetraege object always carries this element, 0 included.
    ''' </summary>
    Private mmindestRatenhoehe As Decimal
    
    ''' <summary>
    ''' Omitted from the XML while Nothing. When set, its Item decides which child element appears.
    ''' </summary>
    Private mauswahl_turnus As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarungAuswahl_einverstaendnisEinverstaendnisWieFolgtTeilbetraegeAuswahl_turnus
    
    ''' <summary>
    ''' Kept separately from the outer class's cache, so each class builds and holds its own
    ''' serializer.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer
    
    ''' <remarks/>
    Public Property mindestRatenhoehe() As Decimal
        Get
            Return Me.mmindestRatenhoehe
        End Get
        Set
            Me.mmindestRatenhoehe = value
            ' Records the assignment. Output is governed by ShouldSerializemindestRatenhoehe.
            Me._shouldSerializemindestRatenhoehe = true
        End Set
    End Property
    
    ''' <remarks/>
    Public Property auswahl_turnus() As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarungAuswahl_einverstaendnisEinverstaendnisWieFolgtTeilbetraegeAuswahl_turnus
        Get
            Return Me.mauswahl_turnus
        End Get
        Set
            Me.mauswahl_turnus = value
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarungAuswahl_einverstaendnisEinverstaendnisWieFolgtTeilbetraege))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' A Decimal boxes to a non-null object, so this returns True for every value. The value is
    ''' written with invariant formatting, with a dot as the decimal separator.
    ''' </summary>
    Public Overridable Function ShouldSerializemindestRatenhoehe() As Boolean
        Return Not Object.Equals(Me.mmindestRatenhoehe, Nothing)
    End Function
    
    Public Overridable Function ShouldSerializeauswahl_turnus() As Boolean
        ' False only while auswahl_turnus is Nothing, so an assigned object with no Item still
        ' produces an empty element.
        Return Not Object.Equals(Me.mauswahl_turnus, Nothing)
    End Function
    
    Public Overridable Function Serialize() As String
        Dim reader As StreamReader = Nothing
        Dim mem As MemoryStream = Nothing
        Try 
            mem = New MemoryStream()
            Dim settings As New XmlWriterSettings With {.Indent = true, .IndentChars = "  ", .NewLineOnAttributes = true}
            Dim writer As XmlWriter = XmlWriter.Create(mem, settings)
            SerializerXml.Serialize(writer, Me)
            ' The rewind is what lets ReadToEnd see the XML that was just written.
            mem.Seek(0, SeekOrigin.Begin)
            reader = New StreamReader(mem)
            Return reader.ReadToEnd
        Finally
            If (Not (reader) Is Nothing) Then
                reader.Dispose
            End If
            If (Not (mem) Is Nothing) Then
                mem.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Same reset-then-try contract as the outer class. obj is Nothing whenever the result is
    ''' False.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarungAuswahl_einverstaendnisEinverstaendnisWieFolgtTeilbetraege, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = Deserialize(input)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarungAuswahl_einverstaendnisEinverstaendnisWieFolgtTeilbetraege) As Boolean
        Return Deserialize(input, obj, Nothing)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarungAuswahl_einverstaendnisEinverstaendnisWieFolgtTeilbetraege
        Dim strReader As StringReader = Nothing
        Try 
            strReader = New StringReader(input)
            Return DirectCast(SerializerXml.Deserialize(XmlReader.Create(strReader)),nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarungAuswahl_einverstaendnisEinverstaendnisWieFolgtTeilbetraege)
        Finally
            If (Not (strReader) Is Nothing) Then
                strReader.Dispose
            End If
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal s As Stream) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarungAuswahl_einverstaendnisEinverstaendnisWieFolgtTeilbetraege
        ' The caller owns s. It is neither closed nor rewound here.
        Return DirectCast(SerializerXml.Deserialize(s),nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarungAuswahl_einverstaendnisEinverstaendnisWieFolgtTeilbetraege)
    End Function
    
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try 
            SaveToFile(fileName)
            Return true
        Catch e As Exception
            exception = e
            Return false
        End Try
    End Function
    
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try 
            ' Serialization happens before the file is created, so a failure does not truncate an
            ' existing file.
            Dim xmlString As String = Serialize
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            sw = xmlFile.CreateText
            sw.WriteLine(xmlString)
            sw.Close
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose
            End If
        End Try
    End Sub
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarungAuswahl_einverstaendnisEinverstaendnisWieFolgtTeilbetraege, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = LoadFromFile(fileName)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarungAuswahl_einverstaendnisEinverstaendnisWieFolgtTeilbetraege) As Boolean
        Return LoadFromFile(fileName, obj, Nothing)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarungAuswahl_einverstaendnisEinverstaendnisWieFolgtTeilbetraege
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            ' Throws FileNotFoundException when the file is missing. The Boolean overloads turn
            ' that into a False result.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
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

''' <remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarungAuswahl_einverstaendnisEinverstaendnisWieFolgtTeilbetraegeAuswahl_turnus
    
    ''' <summary>
    ''' Set to True by the Item setter. Output depends only on ShouldSerializeItem.
    ''' </summary>
    Private _shouldSerializeItem As Boolean
    
    ''' <summary>
    ''' Holds either a Boolean or a String. When writing, the element name is chosen from the
    ''' runtime type of this value.
    ''' </summary>
    Private mitem As Object
    
    Private Shared _serializerXml As XmlSerializer
    
    ''' <remarks/>
    <System.Xml.Serialization.XmlElementAttribute("monatlich", GetType(Boolean)),  _
     System.Xml.Serialization.XmlElementAttribute("sonstiger", GetType(String))>  _
    Public Property Item() As Object
        Get
            Return Me.mitem
        End Get
        Set
            ' Any object is accepted here, but only Boolean and String have an element mapping.
            ' For example, True is written as monatlich with value true and a String is written as
            ' sonstiger, while an Integer makes Serialize throw InvalidOperationException.
            Me.mitem = value
            Me._shouldSerializeItem = true
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                ' Same lazy per-class caching as the other two classes.
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarungAuswahl_einverstaendnisEinverstaendnisWieFolgtTeilbetraegeAuswahl_turnus))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Nothing means neither monatlich nor sonstiger is written. A Boolean False is not Nothing, so
    ''' it is still written as monatlich with value false.
    ''' </summary>
    Public Overridable Function ShouldSerializeItem() As Boolean
        Return Not Object.Equals(Me.mitem, Nothing)
    End Function
    
    Public Overridable Function Serialize() As String
        Dim reader As StreamReader = Nothing
        Dim mem As MemoryStream = Nothing
        Try 
            mem = New MemoryStream()
            Dim settings As New XmlWriterSettings With {.Indent = true, .IndentChars = "  ", .NewLineOnAttributes = true}
            Dim writer As XmlWriter = XmlWriter.Create(mem, settings)
            ' Item's type is only checked at this point, so an unmapped value fails here rather
            ' than in the setter.
            SerializerXml.Serialize(writer, Me)
            mem.Seek(0, SeekOrigin.Begin)
            reader = New StreamReader(mem)
            Return reader.ReadToEnd
        Finally
            If (Not (reader) Is Nothing) Then
                reader.Dispose
            End If
            If (Not (mem) Is Nothing) Then
                mem.Dispose
            End If
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarungAuswahl_einverstaendnisEinverstaendnisWieFolgtTeilbetraegeAuswahl_turnus, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = Deserialize(input)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarungAuswahl_einverstaendnisEinverstaendnisWieFolgtTeilbetraegeAuswahl_turnus) As Boolean
        Return Deserialize(input, obj, Nothing)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarungAuswahl_einverstaendnisEinverstaendnisWieFolgtTeilbetraegeAuswahl_turnus
        Dim strReader As StringReader = Nothing
        Try 
            strReader = New StringReader(input)
            ' Whichever of monatlich or sonstiger is present decides whether Item comes back as a
            ' Boolean or a String. If neither is present, Item stays Nothing.
            Return DirectCast(SerializerXml.Deserialize(XmlReader.Create(strReader)),nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarungAuswahl_einverstaendnisEinverstaendnisWieFolgtTeilbetraegeAuswahl_turnus)
        Finally
            If (Not (strReader) Is Nothing) Then
                strReader.Dispose
            End If
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal s As Stream) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarungAuswahl_einverstaendnisEinverstaendnisWieFolgtTeilbetraegeAuswahl_turnus
        ' Leaves s open at the position after the parsed XML, and the caller must dispose it.
        Return DirectCast(SerializerXml.Deserialize(s),nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarungAuswahl_einverstaendnisEinverstaendnisWieFolgtTeilbetraegeAuswahl_turnus)
    End Function
    
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try 
            ' Any exception is caught, including the InvalidOperationException raised for an Item
            ' of an unmapped type.
            SaveToFile(fileName)
            Return true
        Catch e As Exception
            exception = e
            Return false
        End Try
    End Function
    
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try 
            ' An unmapped Item type makes Serialize throw before the file is opened, so no empty
            ' or partial file is created.
            Dim xmlString As String = Serialize
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            sw = xmlFile.CreateText
            sw.WriteLine(xmlString)
            sw.Close
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose
            End If
        End Try
    End Sub
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarungAuswahl_einverstaendnisEinverstaendnisWieFolgtTeilbetraegeAuswahl_turnus, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = LoadFromFile(fileName)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarungAuswahl_einverstaendnisEinverstaendnisWieFolgtTeilbetraegeAuswahl_turnus) As Boolean
        Return LoadFromFile(fileName, obj, Nothing)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeGuetlicheErledigung802bZPOZahlungsvereinbarungAuswahl_einverstaendnisEinverstaendnisWieFolgtTeilbetraegeAuswahl_turnus
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            ' The file handle is already closed here. The parsed Item is a Boolean, a String, or
            ' Nothing, depending on the element found.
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
