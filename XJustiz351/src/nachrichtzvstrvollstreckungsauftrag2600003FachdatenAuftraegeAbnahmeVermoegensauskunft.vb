' Maps one nested XML element of a message onto three classes and back, using XmlSerializer with
' per-member attributes for element names. The first class holds a party reference, two choice
' wrappers, two Boolean flags and repeated text entries; its auswahl_vermoegensauskunft member is
' the second class, whose single Item is either a Boolean or an instance of the third class with
' two text fields. Each class keeps a lazily built shared serializer and offers the same helpers:
' Serialize turns the object into indented XML text, Deserialize parses it back, and SaveToFile
' and LoadFromFile add file reading and writing around those two. Overloads that take a ByRef
' exception catch every error and report it through a False result, while the plain overloads let
' errors propagate. ShouldSerialize methods, which the serializer finds by their names, decide
' which members are written.
Option Strict Off
Option Explicit On

Imports System
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO

''' <summary>
''' Holds the data of one element: a party reference, two nested choice objects, two Boolean flags
''' and a repeatable text list, plus helpers that read and write just this element as a standalone
''' XML document.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunft
    
    Private _shouldSerializeteilnahmeabnahmeVermoegensauskunft As Boolean
    
    Private _shouldSerializeverzichtmitteilungTerminsbestimmung As Boolean
    
    ''' <summary>
    ''' Written as the ref.schuldner element; when Nothing, ShouldSerializerefschuldner returns
    ''' False and the element is left out, and a document without it deserializes back to Nothing.
    ''' </summary>
    Private mrefschuldner As TypeGDSRefRollennummer
    
    ''' <summary>
    ''' Points to the choice class below; because the property carries no element attribute, the
    ''' serializer names the XML element after the property itself, auswahl_vermoegensauskunft.
    ''' </summary>
    Private mauswahl_vermoegensauskunft As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_vermoegensauskunft
    
    ''' <summary>
    ''' Same naming and omission rule as the choice field above: element named after the property,
    ''' left out when Nothing.
    ''' </summary>
    Private mauswahl_ohneOderNachPfaendungsversuch As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_ohneOderNachPfaendungsversuch
    
    ''' <summary>
    ''' Starts as True, so a freshly built object writes True here unless the caller sets False, and
    ''' a document lacking the element still deserializes to True because the serializer only
    ''' overwrites fields whose elements it finds.
    ''' </summary>
    Private mverzichtmitteilungTerminsbestimmung As Boolean = true
    
    ''' <summary>
    ''' Same default-True rule as the flag above; for example, parsing a document that contains only
    ''' ref.schuldner yields True for both flags.
    ''' </summary>
    Private mteilnahmeabnahmeVermoegensauskunft As Boolean = true
    
    ''' <summary>
    ''' Each array entry becomes its own sonstiges element with no wrapping parent; a Nothing array
    ''' writes none, and on reading, the repeated elements are gathered back into an array in
    ''' document order.
    ''' </summary>
    Private msonstiges() As String

    ''' <summary>
    ''' Shared by every instance of this class and filled by SerializerXml on first use.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer
    
    <System.Xml.Serialization.XmlElementAttribute("ref.schuldner")>  _
    Public Property refschuldner() As TypeGDSRefRollennummer
        Get
            Return Me.mrefschuldner
        End Get
        Set
            Me.mrefschuldner = value
        End Set
    End Property
    
    Public Property auswahl_vermoegensauskunft() As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_vermoegensauskunft
        Get
            Return Me.mauswahl_vermoegensauskunft
        End Get
        Set
            Me.mauswahl_vermoegensauskunft = value
        End Set
    End Property
    
    Public Property auswahl_ohneOderNachPfaendungsversuch() As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_ohneOderNachPfaendungsversuch
        Get
            Return Me.mauswahl_ohneOderNachPfaendungsversuch
        End Get
        Set
            Me.mauswahl_ohneOderNachPfaendungsversuch = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("verzicht.mitteilungTerminsbestimmung")>  _
    Public Property verzichtmitteilungTerminsbestimmung() As Boolean
        Get
            Return Me.mverzichtmitteilungTerminsbestimmung
        End Get
        Set
            Me.mverzichtmitteilungTerminsbestimmung = value
            Me._shouldSerializeverzichtmitteilungTerminsbestimmung = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("teilnahme.abnahmeVermoegensauskunft")>  _
    Public Property teilnahmeabnahmeVermoegensauskunft() As Boolean
        Get
            Return Me.mteilnahmeabnahmeVermoegensauskunft
        End Get
        Set
            Me.mteilnahmeabnahmeVermoegensauskunft = value
            Me._shouldSerializeteilnahmeabnahmeVermoegensauskunft = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("sonstiges")>  _
    Public Property sonstiges() As String()
        Get
            Return Me.msonstiges
        End Get
        Set
            Me.msonstiges = value
        End Set
    End Property

    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            ' Builds the serializer only while the shared field is still empty, so creating it for
            ' this type happens once and later Serialize and Deserialize calls reuse it.
            If (_serializerXml Is Nothing) Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunft))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Object.Equals compares the boxed Boolean with a null reference, which never matches, so this
    ''' returns True for both True and False and the element is written in every case.
    ''' </summary>
    Public Overridable Function ShouldSerializeverzichtmitteilungTerminsbestimmung() As Boolean
        Return Not Object.Equals(Me.mverzichtmitteilungTerminsbestimmung, Nothing)
    End Function

    ''' <summary>
    ''' Returns True in every case for the same reason, so teilnahme.abnahmeVermoegensauskunft is
    ''' emitted even when it still holds its default.
    ''' </summary>
    Public Overridable Function ShouldSerializeteilnahmeabnahmeVermoegensauskunft() As Boolean
        Return Not Object.Equals(Me.mteilnahmeabnahmeVermoegensauskunft, Nothing)
    End Function

    ''' <summary>
    ''' The serializer looks this method up by the ShouldSerialize-plus-property-name convention
    ''' before writing refschuldner; it gives False when the reference is Nothing.
    ''' </summary>
    Public Overridable Function ShouldSerializerefschuldner() As Boolean
        Return Not Object.Equals(Me.mrefschuldner, Nothing)
    End Function

    ''' <summary>
    ''' Lets the serializer skip the choice wrapper element when no choice object is set.
    ''' </summary>
    Public Overridable Function ShouldSerializeauswahl_vermoegensauskunft() As Boolean
        Return Not Object.Equals(Me.mauswahl_vermoegensauskunft, Nothing)
    End Function

    ''' <summary>
    ''' Same null check for the second choice wrapper.
    ''' </summary>
    Public Overridable Function ShouldSerializeauswahl_ohneOderNachPfaendungsversuch() As Boolean
        Return Not Object.Equals(Me.mauswahl_ohneOderNachPfaendungsversuch, Nothing)
    End Function

    ''' <summary>
    ''' Writes this object as indented XML into an in-memory buffer and returns it as text; a member
    ''' value the serializer cannot handle surfaces as an exception from here, and the Finally block
    ''' still disposes the reader and the buffer.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ms = New MemoryStream()
            Dim xws = new XmlWriterSettings()
            xws.Indent = True
            xws.IndentChars = "  "
            ' With Indent on, each attribute goes on its own line, such as the namespace
            ' declarations the serializer adds to the root element.
            xws.NewLineOnAttributes = True
            Dim writer = XmlWriter.Create(ms, xws)
            SerializerXml.Serialize(writer, Me)
            ' After writing, the buffer position sits at the end, so it is rewound to the start
            ' before the reader decodes the bytes back into a string.
            ms.Seek(0, SeekOrigin.Begin)
            sr = New StreamReader(ms)
            Return sr.ReadToEnd()
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
            If (Not (ms) Is Nothing) Then
                ms.Dispose
            End If
        End Try
    End Function

    ''' <summary>
    ''' Does not throw for bad input: obj and exception are reset first, so on failure obj is
    ''' Nothing, exception holds the error and the result is False; on success exception stays
    ''' Nothing.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunft, ByRef exception As System.Exception) As Boolean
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
    ''' Same as the three-argument form but discards the error, leaving only the Boolean result.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunft) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Parses an XML string whose root matches this class; a Nothing input fails in the
    ''' StringReader constructor, malformed or mismatched XML throws from the serializer, and either
    ''' error reaches the caller.
    ''' </summary>
    Public Shared Function Deserialize(input As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunft
        Dim sr As StringReader = Nothing
        Try
            sr = new StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)), nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunft)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Reads from the caller's stream at its current position and does not dispose it here; nothing
    ''' is caught, so parse errors propagate.
    ''' </summary>
    Public Shared Function Deserialize(s As System.IO.Stream) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunft
        Return CType(SerializerXml.Deserialize(s), nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunft)
    End Function

    ''' <summary>
    ''' Wraps the throwing SaveToFile so I/O and serialization errors come back through exception
    ''' with a False result instead of propagating.
    ''' </summary>
    Public Overridable Function SaveToFile(fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return true
        Catch e As System.Exception
            exception = e
            Return false
        End Try
    End Function

    ''' <summary>
    ''' Serializes first, so a serialization error leaves any existing file untouched; CreateText
    ''' then creates or overwrites the file, and WriteLine adds a trailing line break after the XML.
    ''' </summary>
    Public Overridable Sub SaveToFile(fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize
            Dim xmlFile = new FileInfo(fileName)
            sw = xmlFile.CreateText
            sw.WriteLine(xmlString)
            ' Close flushes the text to disk on the normal path; the Finally block disposes the
            ' writer again, which has no further effect after Close, and also covers the path
            ' where WriteLine throws.
            sw.Close
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the Deserialize wrapper: obj is Nothing and exception is set when the file cannot be
    ''' opened or its content cannot be parsed.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunft, ByRef exception As System.Exception) As Boolean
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

    ''' <summary>
    ''' Discards the error detail and returns only whether loading succeeded.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunft) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Reads the whole file as text and closes it before parsing, so the file handle is released
    ''' before Deserialize(String) runs; FileMode.Open makes a missing file throw rather than create
    ''' one.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunft
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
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

''' <summary>
''' Holds one choice out of two alternatives in a single Item value; the runtime type of Item
''' decides which element name is written.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_vermoegensauskunft
    
    ''' <summary>
    ''' A Boolean Item is written as auskunft.802cZPO and a WeitereAuskunft802dZPO instance as
    ''' weitereAuskunft.802dZPO; when reading, the element name found decides which type is stored
    ''' back into Item. For example, Item = False produces an auskunft.802cZPO element with the text
    ''' false. A value of any other type cannot be written and makes serialization throw.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("auskunft.802cZPO", GetType(Boolean)),  _
     System.Xml.Serialization.XmlElementAttribute("weitereAuskunft.802dZPO", GetType(nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_vermoegensauskunftWeitereAuskunft802dZPO))>  _
    Public Property Item() As Object
        Get
            Return Me.mitem
        End Get
        Set
            Me.mitem = value
            Me._shouldSerializeItem = true
        End Set
    End Property
    Private _shouldSerializeItem As Boolean
    
    ''' <summary>
    ''' Typed as Object because it holds either alternative; callers must test its type before
    ''' casting.
    ''' </summary>
    Private mitem As Object

    Private Shared _serializerXml As XmlSerializer

    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_vermoegensauskunft))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Returns False when Item is Nothing, so no child element is written and the wrapper element
    ''' appears empty.
    ''' </summary>
    Public Overridable Function ShouldSerializeItem() As Boolean
        Return Not Object.Equals(Me.mitem, Nothing)
    End Function

    ''' <summary>
    ''' Same buffer-and-rewind routine as in the outer class, applied to this choice object alone as
    ''' the root.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ms = New MemoryStream()
            Dim xws = new XmlWriterSettings()
            xws.Indent = True
            xws.IndentChars = "  "
            xws.NewLineOnAttributes = True
            Dim writer = XmlWriter.Create(ms, xws)
            SerializerXml.Serialize(writer, Me)
            ms.Seek(0, SeekOrigin.Begin)
            sr = New StreamReader(ms)
            Return sr.ReadToEnd()
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
            If (Not (ms) Is Nothing) Then
                ms.Dispose
            End If
        End Try
    End Function

    ''' <summary>
    ''' Reports failure through exception and a False result, with obj left as Nothing.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_vermoegensauskunft, ByRef exception As System.Exception) As Boolean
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

    Public Shared Function Deserialize(input As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_vermoegensauskunft) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Parses a standalone document for this choice type; a Nothing input or invalid XML throws to
    ''' the caller.
    ''' </summary>
    Public Shared Function Deserialize(input As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_vermoegensauskunft
        Dim sr As StringReader = Nothing
        Try
            sr = new StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)), nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_vermoegensauskunft)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Reads from the caller's stream at its current position without catching errors.
    ''' </summary>
    Public Shared Function Deserialize(s As System.IO.Stream) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_vermoegensauskunft
        Return CType(SerializerXml.Deserialize(s), nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_vermoegensauskunft)
    End Function

    Public Overridable Function SaveToFile(fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return true
        Catch e As System.Exception
            exception = e
            Return false
        End Try
    End Function

    ''' <summary>
    ''' Serializes before opening the file, then creates or overwrites it and appends a line break
    ''' after the XML.
    ''' </summary>
    Public Overridable Sub SaveToFile(fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize
            Dim xmlFile = new FileInfo(fileName)
            sw = xmlFile.CreateText
            sw.WriteLine(xmlString)
            sw.Close
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose
            End If
        End Try
    End Sub

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_vermoegensauskunft, ByRef exception As System.Exception) As Boolean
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

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_vermoegensauskunft) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Reads the file fully into a string and closes it before parsing; a missing file throws from
    ''' the FileStream constructor.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_vermoegensauskunft
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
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

''' <summary>
''' Carries the two text fields used when the choice above holds the weitereAuskunft.802dZPO
''' alternative.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_vermoegensauskunftWeitereAuskunft802dZPO
    
    ''' <summary>
    ''' Written as the element gruende, named after the property because no attribute renames it.
    ''' </summary>
    Private mgruende As String
    
    ''' <summary>
    ''' Written as the element glaubhaftmachung under the same naming rule.
    ''' </summary>
    Private mglaubhaftmachung As String

    Private Shared _serializerXml As XmlSerializer

    Public Property gruende() As String
        Get
            Return Me.mgruende
        End Get
        Set
            Me.mgruende = value
        End Set
    End Property
    
    Public Property glaubhaftmachung() As String
        Get
            Return Me.mglaubhaftmachung
        End Get
        Set
            Me.mglaubhaftmachung = value
        End Set
    End Property

    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                ' Created once per process on first use and kept in the shared field for later
                ' calls.
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_vermoegensauskunftWeitereAuskunft802dZPO))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' String.IsNullOrEmpty drops both Nothing and empty text, so an empty gruende is not written
    ''' and reads back as Nothing, since the missing element leaves the field unset.
    ''' </summary>
    Public Overridable Function ShouldSerializegruende() As Boolean
        Return Not String.IsNullOrEmpty(Me.gruende)
    End Function

    ''' <summary>
    ''' Same rule for glaubhaftmachung: only non-empty text reaches the XML.
    ''' </summary>
    Public Overridable Function ShouldSerializeglaubhaftmachung() As Boolean
        Return Not String.IsNullOrEmpty(Me.glaubhaftmachung)
    End Function

    ''' <summary>
    ''' Serializes only these two fields; with both Nothing or empty, the result is a root element
    ''' with no children.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ms = New MemoryStream()
            Dim xws = new XmlWriterSettings()
            xws.Indent = True
            xws.IndentChars = "  "
            xws.NewLineOnAttributes = True
            Dim writer = XmlWriter.Create(ms, xws)
            SerializerXml.Serialize(writer, Me)
            ms.Seek(0, SeekOrigin.Begin)
            sr = New StreamReader(ms)
            Return sr.ReadToEnd()
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
            If (Not (ms) Is Nothing) Then
                ms.Dispose
            End If
        End Try
    End Function

    ''' <summary>
    ''' Catches every error, leaving obj as Nothing and returning False with the error in exception.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_vermoegensauskunftWeitereAuskunft802dZPO, ByRef exception As System.Exception) As Boolean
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

    Public Shared Function Deserialize(input As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_vermoegensauskunftWeitereAuskunft802dZPO) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Parses a standalone document for this type; errors from the reader or serializer propagate.
    ''' </summary>
    Public Shared Function Deserialize(input As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_vermoegensauskunftWeitereAuskunft802dZPO
        Dim sr As StringReader = Nothing
        Try
            sr = new StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)), nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_vermoegensauskunftWeitereAuskunft802dZPO)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

    Public Shared Function Deserialize(s As System.IO.Stream) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_vermoegensauskunftWeitereAuskunft802dZPO
        Return CType(SerializerXml.Deserialize(s), nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_vermoegensauskunftWeitereAuskunft802dZPO)
    End Function

    Public Overridable Function SaveToFile(fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return true
        Catch e As System.Exception
            exception = e
            Return false
        End Try
    End Function

    ''' <summary>
    ''' Builds the XML text first, then creates or overwrites the file and writes it with a trailing
    ''' line break.
    ''' </summary>
    Public Overridable Sub SaveToFile(fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize
            Dim xmlFile = new FileInfo(fileName)
            sw = xmlFile.CreateText
            sw.WriteLine(xmlString)
            sw.Close
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose
            End If
        End Try
    End Sub

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_vermoegensauskunftWeitereAuskunft802dZPO, ByRef exception As System.Exception) As Boolean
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

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_vermoegensauskunftWeitereAuskunft802dZPO) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Reads the whole file and releases it before parsing the text; open and parse errors reach
    ''' the caller.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_vermoegensauskunftWeitereAuskunft802dZPO
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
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
