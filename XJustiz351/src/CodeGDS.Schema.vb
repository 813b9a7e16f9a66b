Imports System.CodeDom.Compiler
Imports System.Runtime.InteropServices
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports System.Xml
Imports System.IO


''' <summary>
''' Anonymous XML type, so it has no schema type name of its own and is written only as the content
''' of an enclosing element. All four children are optional: each string is left out when null or
''' empty, and anschrift is left out when Nothing.
''' </summary>
<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true,  _
        [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeGDSTerminsdatenAuswahl_terminsortGerichtsort 
    
    Private mgebaeude As String
    
    Private manschrift As TypeGDSAnschrift
    
    Private mstockwerk As String
    
    Private mraum As String
    
    ''' <summary>
    ''' Serializer cache for this class only; stays Nothing until SerializerXml is first read.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer

    Public Sub New() 
        MyBase.New()
    End Sub

    Public Property gebaeude As String 
        Get 
            Return Me.mgebaeude
        End Get
        Set
            Me.mgebaeude = value
        End Set
    End Property

    Public Property anschrift As TypeGDSAnschrift 
        Get 
            Return Me.manschrift
        End Get
        Set
            Me.manschrift = value
        End Set
    End Property

    Public Property stockwerk As String 
        Get 
            Return Me.mstockwerk
        End Get
        Set
            Me.mstockwerk = value
        End Set
    End Property

    Public Property raum As String 
        Get 
            Return Me.mraum
        End Get
        Set
            Me.mraum = value
        End Set
    End Property
    
    ''' <summary>
    ''' Builds the serializer through XmlSerializerFactory on first use and stores it in
    ''' _serializerXml, so every later Serialize or Deserialize call in this class reuses it instead
    ''' of rebuilding the type mapping.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            If (TypeGDSTerminsdatenAuswahl_terminsortGerichtsort._serializerXml Is Nothing) Then
                TypeGDSTerminsdatenAuswahl_terminsortGerichtsort._serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeGDSTerminsdatenAuswahl_terminsortGerichtsort))
            End If
            
            Return TypeGDSTerminsdatenAuswahl_terminsortGerichtsort._serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' XmlSerializer finds public methods named ShouldSerialize plus a property name by reflection
    ''' and skips that element when the method returns False; here the address element is written
    ''' only when an address object is assigned.
    ''' </summary>
    Public Overridable Function ShouldSerializeanschrift() As Boolean
        Return Not (Object.Equals(Me.manschrift, Nothing))
    End Function
    
    ''' <summary>
    ''' An empty string counts the same as Nothing, so gebaeude = "" writes no element and the
    ''' property comes back as Nothing after a round trip, not as "".
    ''' </summary>
    Public Overridable Function ShouldSerializegebaeude() As Boolean
        return Not (String.IsNullOrEmpty(Me.gebaeude))
    End Function
    
    Public Overridable Function ShouldSerializestockwerk() As Boolean
        return Not (String.IsNullOrEmpty(Me.stockwerk))
    End Function
    
    Public Overridable Function ShouldSerializeraum() As Boolean
        return Not (String.IsNullOrEmpty(Me.raum))
    End Function
    
    ''' <summary>
    ''' Writes this object into an in-memory buffer through an XmlWriter, then reads the buffer back
    ''' as text, so the result is the full XML document including the declaration the writer emits.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim xmlString As String
        Dim streamReader As StreamReader = Nothing
        Dim memoryStream As MemoryStream = Nothing
        Try 
            memoryStream = New MemoryStream
            Dim xmlSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings
            xmlSettings.Indent = true
            ' Two spaces per nesting level; NewLineOnAttributes places each attribute on its own
            ' line.
            xmlSettings.IndentChars = ChrW(32)&ChrW(32)
            xmlSettings.NewLineOnAttributes = true
            Dim xmlTextWriter As XmlWriter = XmlWriter.Create(memoryStream, xmlSettings)
            SerializerXml.Serialize(xmlTextWriter, Me)
            ' The writer leaves the stream positioned at its end; without rewinding to 0,
            ' ReadToEnd would return an empty string.
            memoryStream.Seek(0, System.IO.SeekOrigin.Begin)
            streamReader = New StreamReader(memoryStream)
            xmlString = streamReader.ReadToEnd
        Finally
            ' Disposes the reader first, which also closes the MemoryStream; disposing the stream
            ' a second time afterwards has no further effect.
            If (Not (streamReader) Is Nothing)  Then
                streamReader.Dispose
            End If
            
            If (Not (memoryStream) Is Nothing)  Then
                memoryStream.Dispose
            End If
            
        End Try
        Return xmlString
    End Function
    
    ''' <summary>
    ''' Sets both outputs to Nothing before trying, so after a False result obj is Nothing and
    ''' exception holds the cause; any exception from parsing is caught here and not rethrown.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSTerminsdatenAuswahl_terminsortGerichtsort, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = TypeGDSTerminsdatenAuswahl_terminsortGerichtsort.Deserialize(input)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Same as the three-argument overload but discards the exception, leaving only the True or
    ''' False result and obj.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSTerminsdatenAuswahl_terminsortGerichtsort) As Boolean
        Dim exception As Exception = Nothing
        Return TypeGDSTerminsdatenAuswahl_terminsortGerichtsort.Deserialize(input,  obj,  exception)
    End Function
    
    ''' <summary>
    ''' Wraps the text in a StringReader and XmlReader for the cached serializer. A Nothing input
    ''' makes the StringReader constructor throw ArgumentNullException; XML that does not match this
    ''' type makes XmlSerializer throw InvalidOperationException.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As TypeGDSTerminsdatenAuswahl_terminsortGerichtsort
        Dim reader As StringReader = Nothing
        Try 
            reader = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(reader)),TypeGDSTerminsdatenAuswahl_terminsortGerichtsort)
        Finally
            If (Not (reader) Is Nothing)  Then
                reader.Dispose
            End If
            
        End Try
    End Function
    
    ''' <summary>
    ''' Reads from the stream's current position and does not dispose it, so the caller keeps
    ''' ownership of the stream.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As TypeGDSTerminsdatenAuswahl_terminsortGerichtsort
        Return CType(SerializerXml.Deserialize(s),TypeGDSTerminsdatenAuswahl_terminsortGerichtsort)
    End Function
    
    ''' <summary>
    ''' Returns False with the caught exception in place of throwing, for callers that prefer a
    ''' result flag.
    ''' </summary>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try 
            Me.SaveToFile(fileName)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Serialize runs before the file is opened, so a serialization failure leaves no file created
    ''' or truncated; CreateText creates the file or overwrites an existing one, and WriteLine adds
    ''' a line break after the XML.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try 
            Dim xml As String = Me.Serialize
            Dim info As FileInfo = New FileInfo(fileName)
            sw = info.CreateText
            sw.WriteLine(xml)
            ' Close flushes the text to disk on the normal path; the Finally block releases the
            ' writer when WriteLine throws, and disposing after Close does nothing more.
            sw.Close
        Finally
            If (Not (sw) Is Nothing)  Then
                sw.Dispose
            End If
            
        End Try
    End Sub
    
    ''' <summary>
    ''' Clears obj and exception first, so a failed load reports False with obj = Nothing.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSTerminsdatenAuswahl_terminsortGerichtsort, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = TypeGDSTerminsdatenAuswahl_terminsortGerichtsort.LoadFromFile(fileName)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Convenience form that drops the exception detail.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSTerminsdatenAuswahl_terminsortGerichtsort) As Boolean
        Dim exception As Exception = Nothing
        Return TypeGDSTerminsdatenAuswahl_terminsortGerichtsort.LoadFromFile(fileName,  obj,  exception)
    End Function
    
    ''' <summary>
    ''' FileMode.Open requires the file to exist, otherwise FileNotFoundException is thrown. The
    ''' whole content is read into a string and both handles are closed before parsing, so the file
    ''' is not held open while Deserialize runs.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeGDSTerminsdatenAuswahl_terminsortGerichtsort
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            Return TypeGDSTerminsdatenAuswahl_terminsortGerichtsort.Deserialize(xmlString)
        Finally
            ' Covers the paths where opening or reading throws; on the normal path both objects
            ' are already closed and disposing them again is harmless.
            If (Not (file) Is Nothing)  Then
                file.Dispose
            End If
            
            If (Not (sr) Is Nothing)  Then
                sr.Dispose
            End If
            
        End Try
    End Function
End Class

'<summary>
''Adressdaten (öffentlich und ggf. gerichtsintern), ggf. mit zusätzlichem Namensbestandteil von Personenadressen</summary>
<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Type.GDS.Anschrift",  _
        [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeGDSAnschrift 
    
    ''' <summary>
    ''' Each of these flags is set to True by the matching property setter, which includes the
    ''' assignments XmlSerializer makes while reading an element.
    ''' </summary>
    Private _shouldSerializepostleitzahlunbekannt As Boolean
    
    Private _shouldSerializeortunbekannt As Boolean
    
    ''' <summary>
    ''' Date is a value type with no Nothing state, so this flag is the only record of whether
    ''' erfassungsdatum was assigned; it starts False and turns True on any assignment, even one of
    ''' the default Date value.
    ''' </summary>
    Private _shouldSerializeerfassungsdatum As Boolean
    
    Private _shouldSerializederzeitigerAufenthalt As Boolean
    
    Private _shouldSerializeehemaligeAnschrift As Boolean
    
    Private manschriftstyp As CodeGDSAnschriftstyp
    
    Private manschriftenzusatz() As String
    
    Private mstrasse As String
    
    Private mhausnummer As String
    
    Private mpostfachnummer As String
    
    Private mpostleitzahl As String
    
    Private mort As String
    
    Private mortsteil As String
    
    Private mauswahl_bundesland As TypeGDSAnschriftAuswahl_bundesland
    
    Private mwohnungsgeber As String
    
    Private mehemaligeAnschrift As Boolean = false
    
    Private mderzeitigerAufenthalt As Boolean = false
    
    Private mstaat As CodeGDSStaatenTyp3
    
    Private merfassungsdatum As Date
    
    ''' <summary>
    ''' Starts True, matching the DefaultValue(true) on ortunbekannt, so a new address reports its
    ''' place as unknown until the property is set False; mpostleitzahlunbekannt below follows the
    ''' same rule.
    ''' </summary>
    Private mortunbekannt As Boolean = true
    
    Private mpostleitzahlunbekannt As Boolean = true
    
    Private Shared _serializerXml As XmlSerializer

    Public Sub New() 
        MyBase.New()
    End Sub

    Public  Property anschriftstyp As CodeGDSAnschriftstyp 
        Get 
            Return Me.manschriftstyp
        End Get
        Set
            Me.manschriftstyp = value
        End Set
    End Property

    ''' <summary>
    ''' Maps the array to repeated sibling anschriftenzusatz elements, one per entry, with no
    ''' wrapping element; Nothing or an empty array writes none.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("anschriftenzusatz")>  _
    Public  Property anschriftenzusatz As String() 
        Get 
            Return Me.manschriftenzusatz
        End Get
        Set
            Me.manschriftenzusatz = value
        End Set
    End Property

    Public  Property strasse As String 
        Get 
            Return Me.mstrasse
        End Get
        Set
            Me.mstrasse = value
        End Set
    End Property

    Public  Property hausnummer As String 
        Get 
            Return Me.mhausnummer
        End Get
        Set
            Me.mhausnummer = value
        End Set
    End Property

    Public  Property postfachnummer As String 
        Get 
            Return Me.mpostfachnummer
        End Get
        Set
            Me.mpostfachnummer = value
        End Set
    End Property

    Public  Property postleitzahl As String 
        Get 
            Return Me.mpostleitzahl
        End Get
        Set
            Me.mpostleitzahl = value
        End Set
    End Property

    Public  Property ort As String 
        Get 
            Return Me.mort
        End Get
        Set
            Me.mort = value
        End Set
    End Property

    Public  Property ortsteil As String 
        Get 
            Return Me.mortsteil
        End Get
        Set
            Me.mortsteil = value
        End Set
    End Property

    Public  Property auswahl_bundesland As TypeGDSAnschriftAuswahl_bundesland 
        Get 
            Return Me.mauswahl_bundesland
        End Get
        Set
            Me.mauswahl_bundesland = value
        End Set
    End Property

    Public  Property wohnungsgeber As String 
        Get 
            Return Me.mwohnungsgeber
        End Get
        Set
            Me.mwohnungsgeber = value
        End Set
    End Property

    ''' <summary>
    ''' DefaultValue(false) matches the field initializer; besides storing the value, the setter
    ''' also raises _shouldSerializeehemaligeAnschrift.
    ''' </summary>
    <System.ComponentModel.DefaultValueAttribute(false)>  _
    Public  Property ehemaligeAnschrift As Boolean 
        Get 
            Return Me.mehemaligeAnschrift
        End Get
        Set
            Me.mehemaligeAnschrift = value
            Me._shouldSerializeehemaligeAnschrift = true
        End Set
    End Property

    <System.ComponentModel.DefaultValueAttribute(false)>  _
    Public  Property derzeitigerAufenthalt As Boolean 
        Get 
            Return Me.mderzeitigerAufenthalt
        End Get
        Set
            Me.mderzeitigerAufenthalt = value
            Me._shouldSerializederzeitigerAufenthalt = true
        End Set
    End Property

    Public  Property staat As CodeGDSStaatenTyp3 
        Get 
            Return Me.mstaat
        End Get
        Set
            Me.mstaat = value
        End Set
    End Property

    ''' <summary>
    ''' DataType "date" writes only the calendar date, so any time-of-day part is dropped and the
    ''' value reads back as midnight of that day.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public  Property erfassungsdatum As Date 
        Get 
            Return Me.merfassungsdatum
        End Get
        Set
            Me.merfassungsdatum = value
            Me._shouldSerializeerfassungsdatum = true
        End Set
    End Property

    ''' <summary>
    ''' The element name contains a dot, which a VB identifier cannot, so it is given explicitly;
    ''' DefaultValue(true) matches the initializer of mortunbekannt.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("ort.unbekannt"),  _
     System.ComponentModel.DefaultValueAttribute(true)>  _
    Public  Property ortunbekannt As Boolean 
        Get 
            Return Me.mortunbekannt
        End Get
        Set
            Me.mortunbekannt = value
            Me._shouldSerializeortunbekannt = true
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("postleitzahl.unbekannt"),  _
     System.ComponentModel.DefaultValueAttribute(true)>  _
    Public  Property postleitzahlunbekannt As Boolean 
        Get 
            Return Me.mpostleitzahlunbekannt
        End Get
        Set
            Me.mpostleitzahlunbekannt = value
            Me._shouldSerializepostleitzahlunbekannt = true
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            If (TypeGDSAnschrift._serializerXml Is Nothing) Then
                TypeGDSAnschrift._serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeGDSAnschrift))
            End If
            
            Return TypeGDSAnschrift._serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Object.Equals boxes the Boolean field and compares it with Nothing; a boxed Boolean is never
    ''' Nothing, so this returns True whether the value is True or False. The checks for
    ''' derzeitigerAufenthalt, ortunbekannt and postleitzahlunbekannt below behave the same way.
    ''' </summary>
    Public Overridable Function ShouldSerializeehemaligeAnschrift() As Boolean
        Return Not (Object.Equals(Me.mehemaligeAnschrift, Nothing))
    End Function
    
    Public Overridable Function ShouldSerializederzeitigerAufenthalt() As Boolean
        Return Not (Object.Equals(Me.mderzeitigerAufenthalt, Nothing))
    End Function
    
    ''' <summary>
    ''' Returns True only once erfassungsdatum has been set, so an unset date is not written.
    ''' </summary>
    Public Overridable Function ShouldSerializeerfassungsdatum() As Boolean
        ' Reads the flag, not the Date value, since the field alone cannot tell an unset date from
        ' an assigned one.
        Return Me._shouldSerializeerfassungsdatum
    End Function
    
    Public Overridable Function ShouldSerializeortunbekannt() As Boolean
        Return Not (Object.Equals(Me.mortunbekannt, Nothing))
    End Function
    
    Public Overridable Function ShouldSerializepostleitzahlunbekannt() As Boolean
        Return Not (Object.Equals(Me.mpostleitzahlunbekannt, Nothing))
    End Function
    
    ''' <summary>
    ''' Written only when the field is not Nothing; the same test is used for auswahl_bundesland and
    ''' staat below.
    ''' </summary>
    Public Overridable Function ShouldSerializeanschriftstyp() As Boolean
        Return Not (Object.Equals(Me.manschriftstyp, Nothing))
    End Function
    
    Public Overridable Function ShouldSerializeauswahl_bundesland() As Boolean
        Return Not (Object.Equals(Me.mauswahl_bundesland, Nothing))
    End Function
    
    Public Overridable Function ShouldSerializestaat() As Boolean
        Return Not (Object.Equals(Me.mstaat, Nothing))
    End Function
    
    ''' <summary>
    ''' For each of these string fields, null and "" both suppress the element, so none of them is
    ''' ever written as an empty element.
    ''' </summary>
    Public Overridable Function ShouldSerializestrasse() As Boolean
        return Not (String.IsNullOrEmpty(Me.strasse))
    End Function
    
    Public Overridable Function ShouldSerializehausnummer() As Boolean
        return Not (String.IsNullOrEmpty(Me.hausnummer))
    End Function
    
    Public Overridable Function ShouldSerializepostfachnummer() As Boolean
        return Not (String.IsNullOrEmpty(Me.postfachnummer))
    End Function
    
    Public Overridable Function ShouldSerializepostleitzahl() As Boolean
        return Not (String.IsNullOrEmpty(Me.postleitzahl))
    End Function
    
    Public Overridable Function ShouldSerializeort() As Boolean
        return Not (String.IsNullOrEmpty(Me.ort))
    End Function
    
    Public Overridable Function ShouldSerializeortsteil() As Boolean
        return Not (String.IsNullOrEmpty(Me.ortsteil))
    End Function
    
    Public Overridable Function ShouldSerializewohnungsgeber() As Boolean
        return Not (String.IsNullOrEmpty(Me.wohnungsgeber))
    End Function
    
    ''' <summary>
    ''' Same buffer-and-read-back flow as in the court location class. The nested auswahl_bundesland
    ''' is written by this class's serializer as a child element, honoring its ShouldSerializeItem,
    ''' without calling that object's own Serialize.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim xmlString As String
        Dim streamReader As StreamReader = Nothing
        Dim memoryStream As MemoryStream = Nothing
        Try 
            memoryStream = New MemoryStream
            Dim xmlSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings
            xmlSettings.Indent = true
            xmlSettings.IndentChars = ChrW(32)&ChrW(32)
            xmlSettings.NewLineOnAttributes = true
            Dim xmlTextWriter As XmlWriter = XmlWriter.Create(memoryStream, xmlSettings)
            SerializerXml.Serialize(xmlTextWriter, Me)
            memoryStream.Seek(0, System.IO.SeekOrigin.Begin)
            streamReader = New StreamReader(memoryStream)
            xmlString = streamReader.ReadToEnd
        Finally
            If (Not (streamReader) Is Nothing)  Then
                streamReader.Dispose
            End If
            
            If (Not (memoryStream) Is Nothing)  Then
                memoryStream.Dispose
            End If
            
        End Try
        Return xmlString
    End Function
    
    ''' <summary>
    ''' Outputs are reset before the attempt, so on failure obj is Nothing and exception carries the
    ''' cause.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSAnschrift, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = TypeGDSAnschrift.Deserialize(input)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSAnschrift) As Boolean
        Dim exception As Exception = Nothing
        Return TypeGDSAnschrift.Deserialize(input,  obj,  exception)
    End Function
    
    ''' <summary>
    ''' Throws on Nothing input or on XML that does not map to this type; the StringReader is
    ''' disposed in every case.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As TypeGDSAnschrift
        Dim reader As StringReader = Nothing
        Try 
            reader = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(reader)),TypeGDSAnschrift)
        Finally
            If (Not (reader) Is Nothing)  Then
                reader.Dispose
            End If
            
        End Try
    End Function
    
    ''' <summary>
    ''' Leaves the stream open and reads from its current position.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As TypeGDSAnschrift
        Return CType(SerializerXml.Deserialize(s),TypeGDSAnschrift)
    End Function
    
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try 
            Me.SaveToFile(fileName)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Serializes first, then creates or overwrites the file, so a failed Serialize leaves any
    ''' existing file untouched.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try 
            Dim xml As String = Me.Serialize
            Dim info As FileInfo = New FileInfo(fileName)
            sw = info.CreateText
            sw.WriteLine(xml)
            sw.Close
        Finally
            If (Not (sw) Is Nothing)  Then
                sw.Dispose
            End If
            
        End Try
    End Sub
    
    ''' <summary>
    ''' Wraps LoadFromFile(String) and returns False with the exception instead of throwing.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSAnschrift, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = TypeGDSAnschrift.LoadFromFile(fileName)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSAnschrift) As Boolean
        Dim exception As Exception = Nothing
        Return TypeGDSAnschrift.LoadFromFile(fileName,  obj,  exception)
    End Function
    
    ''' <summary>
    ''' Reads the whole file into memory and closes it before handing the text to
    ''' Deserialize(String); a missing file raises FileNotFoundException.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeGDSAnschrift
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            Return TypeGDSAnschrift.Deserialize(xmlString)
        Finally
            If (Not (file) Is Nothing)  Then
                file.Dispose
            End If
            
            If (Not (sr) Is Nothing)  Then
                sr.Dispose
            End If
            
        End Try
    End Function
End Class

''' <summary>
''' Choice container: its single Item holds exactly one of two alternatives, and which one is
''' decided by the runtime type of the stored value.
''' </summary>
<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true,  _
        [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeGDSAnschriftAuswahl_bundesland 
    
    ''' <summary>
    ''' Raised by the Item setter on every assignment, including the one made while reading XML.
    ''' </summary>
    Private _shouldSerializeItem As Boolean
    
    Private mitem As Object
    
    Private Shared _serializerXml As XmlSerializer

    Public Sub New() 
        MyBase.New()
    End Sub

    ''' <summary>
    ''' On writing, the runtime type of Item picks the element name: a CodeGDSBundeslandTyp3 is
    ''' written as bundesland.BRD and a String as bundesland.freitext; a value of any other type
    ''' makes serialization fail. On reading, the element name decides which type is stored, so Item
    ''' = "x" round-trips as a String written in bundesland.freitext.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("bundesland.BRD", GetType(CodeGDSBundeslandTyp3)),  _
     System.Xml.Serialization.XmlElementAttribute("bundesland.freitext", GetType(String))>  _
    Public  Property Item As Object 
        Get 
            Return Me.mitem
        End Get
        Set
            Me.mitem = value
            Me._shouldSerializeItem = true
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            If (TypeGDSAnschriftAuswahl_bundesland._serializerXml Is Nothing) Then
                TypeGDSAnschriftAuswahl_bundesland._serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeGDSAnschriftAuswahl_bundesland))
            End If
            
            Return TypeGDSAnschriftAuswahl_bundesland._serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Only Nothing suppresses the element here; unlike the string properties elsewhere, an empty
    ''' string is still written as an empty bundesland.freitext element.
    ''' </summary>
    Public Overridable Function ShouldSerializeItem() As Boolean
        Return Not (Object.Equals(Me.mitem, Nothing))
    End Function
    
    ''' <summary>
    ''' Produces a standalone document with the same indentation settings as the other classes;
    ''' inside an address, the choice is written by TypeGDSAnschrift's serializer instead.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim xmlString As String
        Dim streamReader As StreamReader = Nothing
        Dim memoryStream As MemoryStream = Nothing
        Try 
            memoryStream = New MemoryStream
            Dim xmlSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings
            xmlSettings.Indent = true
            xmlSettings.IndentChars = ChrW(32)&ChrW(32)
            xmlSettings.NewLineOnAttributes = true
            Dim xmlTextWriter As XmlWriter = XmlWriter.Create(memoryStream, xmlSettings)
            SerializerXml.Serialize(xmlTextWriter, Me)
            memoryStream.Seek(0, System.IO.SeekOrigin.Begin)
            streamReader = New StreamReader(memoryStream)
            xmlString = streamReader.ReadToEnd
        Finally
            If (Not (streamReader) Is Nothing)  Then
                streamReader.Dispose
            End If
            
            If (Not (memoryStream) Is Nothing)  Then
                memoryStream.Dispose
            End If
            
        End Try
        Return xmlString
    End Function
    
    ''' <summary>
    ''' Clears obj and exception, then converts any parsing exception into a False result.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSAnschriftAuswahl_bundesland, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = TypeGDSAnschriftAuswahl_bundesland.Deserialize(input)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSAnschriftAuswahl_bundesland) As Boolean
        Dim exception As Exception = Nothing
        Return TypeGDSAnschriftAuswahl_bundesland.Deserialize(input,  obj,  exception)
    End Function
    
    ''' <summary>
    ''' Parses through an XmlReader over a StringReader; Nothing input throws ArgumentNullException
    ''' from the StringReader constructor.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As TypeGDSAnschriftAuswahl_bundesland
        Dim reader As StringReader = Nothing
        Try 
            reader = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(reader)),TypeGDSAnschriftAuswahl_bundesland)
        Finally
            If (Not (reader) Is Nothing)  Then
                reader.Dispose
            End If
            
        End Try
    End Function
    
    ''' <summary>
    ''' Does not dispose the stream; the caller remains responsible for closing it.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As TypeGDSAnschriftAuswahl_bundesland
        Return CType(SerializerXml.Deserialize(s),TypeGDSAnschriftAuswahl_bundesland)
    End Function
    
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try 
            Me.SaveToFile(fileName)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Serializes before touching the file, then creates or overwrites it and writes the XML
    ''' followed by a line break.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try 
            Dim xml As String = Me.Serialize
            Dim info As FileInfo = New FileInfo(fileName)
            sw = info.CreateText
            sw.WriteLine(xml)
            sw.Close
        Finally
            If (Not (sw) Is Nothing)  Then
                sw.Dispose
            End If
            
        End Try
    End Sub
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSAnschriftAuswahl_bundesland, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = TypeGDSAnschriftAuswahl_bundesland.LoadFromFile(fileName)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSAnschriftAuswahl_bundesland) As Boolean
        Dim exception As Exception = Nothing
        Return TypeGDSAnschriftAuswahl_bundesland.LoadFromFile(fileName,  obj,  exception)
    End Function
    
    ''' <summary>
    ''' Opens an existing file read-only, reads all text, closes the handles, then parses; the
    ''' Finally block releases them when opening or reading throws.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeGDSAnschriftAuswahl_bundesland
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            Return TypeGDSAnschriftAuswahl_bundesland.Deserialize(xmlString)
        Finally
            If (Not (file) Is Nothing)  Then
                file.Dispose
            End If
            
            If (Not (sr) Is Nothing)  Then
                sr.Dispose
            End If
            
        End Try
    End Function
End Class

''' <summary>
''' Anonymous XML type for a local appointment place: an optional description and an optional
''' address, each left out of the output when empty or Nothing.
''' </summary>
<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true,  _
        [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeGDSTerminsdatenAuswahl_terminsortLokaltermin 
    
    Private mbeschreibung As String
    
    Private manschrift As TypeGDSAnschrift
    
    ''' <summary>
    ''' Separate cache from the other classes' serializers, since each serializer is built for
    ''' exactly one root type.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer

    Public Sub New() 
        MyBase.New()
    End Sub

    Public Property beschreibung As String 
        Get 
            Return Me.mbeschreibung
        End Get
        Set
            Me.mbeschreibung = value
        End Set
    End Property

    Public Property anschrift As TypeGDSAnschrift 
        Get 
            Return Me.manschrift
        End Get
        Set
            Me.manschrift = value
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            If (TypeGDSTerminsdatenAuswahl_terminsortLokaltermin._serializerXml Is Nothing) Then
                TypeGDSTerminsdatenAuswahl_terminsortLokaltermin._serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeGDSTerminsdatenAuswahl_terminsortLokaltermin))
            End If
            
            Return TypeGDSTerminsdatenAuswahl_terminsortLokaltermin._serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Written only when an address object is assigned; the address's own ShouldSerialize methods
    ''' then decide which of its children appear.
    ''' </summary>
    Public Overridable Function ShouldSerializeanschrift() As Boolean
        Return Not (Object.Equals(Me.manschrift, Nothing))
    End Function
    
    ''' <summary>
    ''' Null and "" both suppress the description element, so an empty description reads back as
    ''' Nothing.
    ''' </summary>
    Public Overridable Function ShouldSerializebeschreibung() As Boolean
        return Not (String.IsNullOrEmpty(Me.beschreibung))
    End Function
    
    ''' <summary>
    ''' Rewinds the in-memory buffer after writing and reads it back as text; disposing the reader
    ''' also closes the buffer.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim xmlString As String
        Dim streamReader As StreamReader = Nothing
        Dim memoryStream As MemoryStream = Nothing
        Try 
            memoryStream = New MemoryStream
            Dim xmlSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings
            xmlSettings.Indent = true
            xmlSettings.IndentChars = ChrW(32)&ChrW(32)
            xmlSettings.NewLineOnAttributes = true
            Dim xmlTextWriter As XmlWriter = XmlWriter.Create(memoryStream, xmlSettings)
            SerializerXml.Serialize(xmlTextWriter, Me)
            memoryStream.Seek(0, System.IO.SeekOrigin.Begin)
            streamReader = New StreamReader(memoryStream)
            xmlString = streamReader.ReadToEnd
        Finally
            If (Not (streamReader) Is Nothing)  Then
                streamReader.Dispose
            End If
            
            If (Not (memoryStream) Is Nothing)  Then
                memoryStream.Dispose
            End If
            
        End Try
        Return xmlString
    End Function
    
    ''' <summary>
    ''' Resets both ByRef outputs first, so callers can rely on obj being Nothing whenever False is
    ''' returned.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSTerminsdatenAuswahl_terminsortLokaltermin, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = TypeGDSTerminsdatenAuswahl_terminsortLokaltermin.Deserialize(input)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSTerminsdatenAuswahl_terminsortLokaltermin) As Boolean
        Dim exception As Exception = Nothing
        Return TypeGDSTerminsdatenAuswahl_terminsortLokaltermin.Deserialize(input,  obj,  exception)
    End Function
    
    ''' <summary>
    ''' A Nothing input throws ArgumentNullException; XML whose content does not match this type
    ''' throws InvalidOperationException from the serializer.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As TypeGDSTerminsdatenAuswahl_terminsortLokaltermin
        Dim reader As StringReader = Nothing
        Try 
            reader = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(reader)),TypeGDSTerminsdatenAuswahl_terminsortLokaltermin)
        Finally
            If (Not (reader) Is Nothing)  Then
                reader.Dispose
            End If
            
        End Try
    End Function
    
    ''' <summary>
    ''' Reads from the current stream position without closing the stream.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As TypeGDSTerminsdatenAuswahl_terminsortLokaltermin
        Return CType(SerializerXml.Deserialize(s),TypeGDSTerminsdatenAuswahl_terminsortLokaltermin)
    End Function
    
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try 
            Me.SaveToFile(fileName)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Builds the XML text before creating the file, so nothing is written or truncated when
    ''' serialization throws.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try 
            Dim xml As String = Me.Serialize
            Dim info As FileInfo = New FileInfo(fileName)
            sw = info.CreateText
            sw.WriteLine(xml)
            sw.Close
        Finally
            If (Not (sw) Is Nothing)  Then
                sw.Dispose
            End If
            
        End Try
    End Sub
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSTerminsdatenAuswahl_terminsortLokaltermin, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = TypeGDSTerminsdatenAuswahl_terminsortLokaltermin.LoadFromFile(fileName)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSTerminsdatenAuswahl_terminsortLokaltermin) As Boolean
        Dim exception As Exception = Nothing
        Return TypeGDSTerminsdatenAuswahl_terminsortLokaltermin.LoadFromFile(fileName,  obj,  exception)
    End Function
    
    ''' <summary>
    ''' FileMode.Open fails with FileNotFoundException on a missing file; the text is read
    ''' completely and the file closed before Deserialize(String) parses it.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeGDSTerminsdatenAuswahl_terminsortLokaltermin
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            Return TypeGDSTerminsdatenAuswahl_terminsortLokaltermin.Deserialize(xmlString)
        Finally
            ' Releases the stream and reader when an exception occurs before the explicit Close
            ' calls; on the normal path these calls have no further effect.
            If (Not (file) Is Nothing)  Then
                file.Dispose
            End If
            
            If (Not (sr) Is Nothing)  Then
                sr.Dispose
            End If
            
        End Try
    End Function
End Class
