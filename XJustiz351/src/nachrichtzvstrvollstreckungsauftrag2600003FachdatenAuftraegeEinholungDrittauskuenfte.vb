' Holds a set of requested inquiries and converts it to and from XML. The set consists of a
' reference value, an optional TypeZVSTRErmittlungSchuldneranschrift object, two Boolean flags
' that start as True, an optional nested object with one text field, and any number of extra text
' lines. The second class in the file is that nested object: the outer class's serializer writes
' it as a child element, while its own Serialize writes it as a standalone document. Each class
' keeps its own lazily built XmlSerializer and offers the same Serialize, Deserialize, SaveToFile
' and LoadFromFile methods, and the ByRef overloads turn exceptions into a False result.
Option Strict Off
Option Explicit On

Imports System.Xml.Serialization
Imports System
Imports System.IO


''' <summary>
'''Das gemeinsame Ersuchen um Auskunftserteilung und die Beauftragung der landesweiten Auskunftei (früher: Gerichtlicher Vollziehungsbeamter) werden gleichzeitig beantragt.</summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.xjustiz.de")>  _
Public Class nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeEinholungDrittauskuenfte
    
    Private _shouldSerializeerhebungkraftfahrtbundesamt As Boolean
    
    Private _shouldSerializeersuchenbundeszentralamtSteuern As Boolean
    
    ''' <summary>
    ''' Written as the ref.schuldner element. While it is Nothing, the element is left out.
    ''' </summary>
    Private mrefschuldner As TypeGDSRefRollennummer
    
    Private merhebungrentenversicherungVersorgungseinrichtung As TypeZVSTRErmittlungSchuldneranschrift
    
    ''' <summary>
    ''' Starts as True, so a new instance carries True here unless the setter is called with False.
    ''' When this element is missing from parsed XML, the field keeps the True default because the
    ''' initializer runs when the instance is constructed.
    ''' </summary>
    Private mersuchenbundeszentralamtSteuern As Boolean = true
    
    ''' <summary>
    ''' Has the same True default as the field above, with the same effect on new and parsed
    ''' instances.
    ''' </summary>
    Private merhebungkraftfahrtbundesamt As Boolean = true
    
    Private mantrageinholungAktuelleAuskuenfte As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeEinholungDrittauskuenfteAntrageinholungAktuelleAuskuenfte
    
    ''' <summary>
    ''' Nothing until assigned. Each array entry is written as its own sonstiges element.
    ''' </summary>
    Private msonstiges() As String
    
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    ''' <summary>
    ''' This attribute string, not the property name, fixes the XML name, including the dot that the
    ''' property name drops.
    ''' </summary>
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
    ''' The whole assigned object is nested under this element, and its contents follow the
    ''' serialization rules of its own type.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("erhebung.rentenversicherungVersorgungseinrichtung")>  _
    Public Property erhebungrentenversicherungVersorgungseinrichtung() As TypeZVSTRErmittlungSchuldneranschrift
        Get
            Return Me.merhebungrentenversicherungVersorgungseinrichtung
        End Get
        Set
            Me.merhebungrentenversicherungVersorgungseinrichtung = value
        End Set
    End Property
    
    ''' <summary>
    ''' A value type, so it can never be Nothing, and both True and False end up in the output.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("ersuchen.bundeszentralamtSteuern")>  _
    Public Property ersuchenbundeszentralamtSteuern() As Boolean
        Get
            Return Me.mersuchenbundeszentralamtSteuern
        End Get
        Set
            Me.mersuchenbundeszentralamtSteuern = value
            Me._shouldSerializeersuchenbundeszentralamtSteuern = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("erhebung.kraftfahrtbundesamt")>  _
    Public Property erhebungkraftfahrtbundesamt() As Boolean
        Get
            Return Me.merhebungkraftfahrtbundesamt
        End Get
        Set
            Me.merhebungkraftfahrtbundesamt = value
            Me._shouldSerializeerhebungkraftfahrtbundesamt = true
        End Set
    End Property
    
    ''' <summary>
    ''' When present, the nested object is written under antrag.einholungAktuelleAuskuenfte, with
    ''' its own child element inside.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("antrag.einholungAktuelleAuskuenfte")>  _
    Public Property antrageinholungAktuelleAuskuenfte() As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeEinholungDrittauskuenfteAntrageinholungAktuelleAuskuenfte
        Get
            Return Me.mantrageinholungAktuelleAuskuenfte
        End Get
        Set
            Me.mantrageinholungAktuelleAuskuenfte = value
        End Set
    End Property
    
    ''' <summary>
    ''' Each entry becomes a separate sonstiges element placed directly in the parent, with no
    ''' wrapper element. For example, an array of two strings produces two consecutive sonstiges
    ''' elements, and a Nothing array produces none.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("sonstiges")>  _
    Public Property sonstiges() As String()
        Get
            Return Me.msonstiges
        End Get
        Set
            Me.msonstiges = value
        End Set
    End Property
    
    ''' <summary>
    ''' This cache serves this class alone. The nested class keeps its own, so serializing the outer
    ''' class does not fill the nested class's cache.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeEinholungDrittauskuenfte._serializerXml Is Nothing) Then
                nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeEinholungDrittauskuenfte._serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeEinholungDrittauskuenfte))
            End If
            Return nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeEinholungDrittauskuenfte._serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Object.Equals compares the boxed Boolean with Nothing, which never matches, so this returns
    ''' True for both True and False and the element is always written. For example, a fresh
    ''' instance with nothing set still produces ersuchen.bundeszentralamtSteuern with the value
    ''' true.
    ''' </summary>
    Public Overridable Function ShouldSerializeersuchenbundeszentralamtSteuern() As Boolean
        Return Not Object.Equals(Me.mersuchenbundeszentralamtSteuern, Nothing)
    End Function
    
    ''' <summary>
    ''' Uses the same comparison as ShouldSerializeersuchenbundeszentralamtSteuern, so
    ''' erhebung.kraftfahrtbundesamt is written for every instance, as true unless it was set to
    ''' False.
    ''' </summary>
    Public Overridable Function ShouldSerializeerhebungkraftfahrtbundesamt() As Boolean
        Return Not Object.Equals(Me.merhebungkraftfahrtbundesamt, Nothing)
    End Function
    
    ''' <summary>
    ''' refschuldner is a reference type, so this returns False only while it is Nothing.
    ''' </summary>
    Public Overridable Function ShouldSerializerefschuldner() As Boolean
        Return Not Object.Equals(Me.mrefschuldner, Nothing)
    End Function
    
    ''' <summary>
    ''' Leaves out the whole nested element when no TypeZVSTRErmittlungSchuldneranschrift object is
    ''' assigned.
    ''' </summary>
    Public Overridable Function ShouldSerializeerhebungrentenversicherungVersorgungseinrichtung() As Boolean
        Return Not Object.Equals(Me.merhebungrentenversicherungVersorgungseinrichtung, Nothing)
    End Function
    
    ''' <summary>
    ''' Checks only that the nested object exists, not what it contains. An instance whose text
    ''' field is empty still produces an empty antrag.einholungAktuelleAuskuenfte element.
    ''' </summary>
    Public Overridable Function ShouldSerializeantrageinholungAktuelleAuskuenfte() As Boolean
        Return Not Object.Equals(Me.mantrageinholungAktuelleAuskuenfte, Nothing)
    End Function
    
    ''' <summary>
    ''' Produces indented XML for the whole object graph, nested objects included. It uses the same
    ''' memory-buffer steps as Serialize in the class of the first file.
    ''' </summary>
    Public Overridable Function Serialize() As String
        
        Dim sr As System.IO.StreamReader = Nothing
        Dim ms As System.IO.MemoryStream = Nothing
        Try 
            ms = New System.IO.MemoryStream()
            Dim writerSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
            writerSettings.Indent = true
            writerSettings.IndentChars = "  "
            writerSettings.NewLineOnAttributes = true
            Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, writerSettings)
            nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeEinholungDrittauskuenfte.SerializerXml.Serialize(writer, Me)
            ' The position must return to the start before reading, or ReadToEnd finds nothing.
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            sr = New System.IO.StreamReader(ms)
            Serialize = sr.ReadToEnd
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
    ''' Resets both outputs before trying, so after a False result the caller can rely on obj being
    ''' Nothing.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeEinholungDrittauskuenfte, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeEinholungDrittauskuenfte.Deserialize(input)
            Deserialize = true
        Catch ex As System.Exception
            exception = ex
            Deserialize = false
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeEinholungDrittauskuenfte) As Boolean
        Dim exception As System.Exception = Nothing
        Return nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeEinholungDrittauskuenfte.Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Expects the root element of this class in the class's namespace. A mismatch or malformed
    ''' text throws InvalidOperationException, which only the ByRef overloads catch.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeEinholungDrittauskuenfte
        Dim stringReader As System.IO.StringReader = Nothing
        Try 
            stringReader = New System.IO.StringReader(input)
            Return CType(nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeEinholungDrittauskuenfte.SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)),nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeEinholungDrittauskuenfte)
        Finally 
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Neither closes nor rewinds the stream; the caller controls its position and lifetime.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeEinholungDrittauskuenfte
        Return CType(nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeEinholungDrittauskuenfte.SerializerXml.Deserialize(s),nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeEinholungDrittauskuenfte)
    End Function
    
    ''' <summary>
    ''' Any failure from serializing or writing the file ends up in exception, and the method
    ''' returns False.
    ''' </summary>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try 
            Me.SaveToFile(fileName)
            SaveToFile = true
        Catch e As System.Exception
            exception = e
            SaveToFile = false
        End Try
    End Function
    
    ''' <summary>
    ''' Overwrites any existing file at fileName and writes the XML followed by a line break.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try 
            Dim xmlString As String = Me.Serialize
            Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            streamWriter = xmlFile.CreateText
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally 
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeEinholungDrittauskuenfte, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeEinholungDrittauskuenfte.LoadFromFile(fileName)
            LoadFromFile = true
        Catch ex As System.Exception
            exception = ex
            LoadFromFile = false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeEinholungDrittauskuenfte) As Boolean
        Dim exception As System.Exception = Nothing
        Return nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeEinholungDrittauskuenfte.LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Throws FileNotFoundException when the file does not exist, because FileMode.Open never
    ''' creates one. The text is read in full and the file closed before Deserialize parses it.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeEinholungDrittauskuenfte
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try 
            file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            LoadFromFile = nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeEinholungDrittauskuenfte.Deserialize(xmlString)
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
''' A nested object with one optional text element. Inside the outer class it appears under
''' antrag.einholungAktuelleAuskuenfte; its own Serialize and LoadFromFile treat it as the root of a
''' separate document.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.xjustiz.de")>  _
Public Class nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeEinholungDrittauskuenfteAntrageinholungAktuelleAuskuenfte
    
    ''' <summary>
    ''' Nothing or an empty string means no child element is written.
    ''' </summary>
    Private maenderungVermoegensverhaeltnisseschuldner As String
    
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    <System.Xml.Serialization.XmlElementAttribute("aenderungVermoegensverhaeltnisse.schuldner")>  _
    Public Property aenderungVermoegensverhaeltnisseschuldner() As String
        Get
            Return Me.maenderungVermoegensverhaeltnisseschuldner
        End Get
        Set
            Me.maenderungVermoegensverhaeltnisseschuldner = value
        End Set
    End Property
    
    ''' <summary>
    ''' Kept apart from the outer class's serializer and used only when this class is serialized or
    ''' read on its own.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeEinholungDrittauskuenfteAntrageinholungAktuelleAuskuenfte._serializerXml Is Nothing) Then
                nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeEinholungDrittauskuenfteAntrageinholungAktuelleAuskuenfte._serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeEinholungDrittauskuenfteAntrageinholungAktuelleAuskuenfte))
            End If
            Return nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeEinholungDrittauskuenfteAntrageinholungAktuelleAuskuenfte._serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' An empty string is omitted just like Nothing, so it reads back as Nothing. When this returns
    ''' False, the serialized object is an empty element.
    ''' </summary>
    Public Overridable Function ShouldSerializeaenderungVermoegensverhaeltnisseschuldner() As Boolean
        Return Not String.IsNullOrEmpty(Me.aenderungVermoegensverhaeltnisseschuldner)
    End Function
    
    ''' <summary>
    ''' Follows the same buffer steps as the outer class's Serialize, but with this class as the
    ''' root element.
    ''' </summary>
    Public Overridable Function Serialize() As String
        
        Dim sr As System.IO.StreamReader = Nothing
        Dim ms As System.IO.MemoryStream = Nothing
        Try 
            ms = New System.IO.MemoryStream()
            Dim writerSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
            writerSettings.Indent = true
            writerSettings.IndentChars = "  "
            writerSettings.NewLineOnAttributes = true
            Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, writerSettings)
            nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeEinholungDrittauskuenfteAntrageinholungAktuelleAuskuenfte.SerializerXml.Serialize(writer, Me)
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            sr = New System.IO.StreamReader(ms)
            Serialize = sr.ReadToEnd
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
    ''' Exceptions from parsing become a False result, with obj left as Nothing.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeEinholungDrittauskuenfteAntrageinholungAktuelleAuskuenfte, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeEinholungDrittauskuenfteAntrageinholungAktuelleAuskuenfte.Deserialize(input)
            Deserialize = true
        Catch ex As System.Exception
            exception = ex
            Deserialize = false
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeEinholungDrittauskuenfteAntrageinholungAktuelleAuskuenfte) As Boolean
        Dim exception As System.Exception = Nothing
        Return nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeEinholungDrittauskuenfteAntrageinholungAktuelleAuskuenfte.Deserialize(input, obj, exception)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeEinholungDrittauskuenfteAntrageinholungAktuelleAuskuenfte
        Dim stringReader As System.IO.StringReader = Nothing
        Try 
            stringReader = New System.IO.StringReader(input)
            Return CType(nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeEinholungDrittauskuenfteAntrageinholungAktuelleAuskuenfte.SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)),nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeEinholungDrittauskuenfteAntrageinholungAktuelleAuskuenfte)
        Finally 
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' The stream stays open and keeps whatever position parsing leaves it at.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeEinholungDrittauskuenfteAntrageinholungAktuelleAuskuenfte
        Return CType(nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeEinholungDrittauskuenfteAntrageinholungAktuelleAuskuenfte.SerializerXml.Deserialize(s),nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeEinholungDrittauskuenfteAntrageinholungAktuelleAuskuenfte)
    End Function
    
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try 
            Me.SaveToFile(fileName)
            SaveToFile = true
        Catch e As System.Exception
            exception = e
            SaveToFile = false
        End Try
    End Function
    
    ''' <summary>
    ''' Any I/O failure propagates to the caller; the Boolean overload above returns it as a value
    ''' instead.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try 
            Dim xmlString As String = Me.Serialize
            Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            streamWriter = xmlFile.CreateText
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally 
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeEinholungDrittauskuenfteAntrageinholungAktuelleAuskuenfte, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeEinholungDrittauskuenfteAntrageinholungAktuelleAuskuenfte.LoadFromFile(fileName)
            LoadFromFile = true
        Catch ex As System.Exception
            exception = ex
            LoadFromFile = false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeEinholungDrittauskuenfteAntrageinholungAktuelleAuskuenfte) As Boolean
        Dim exception As System.Exception = Nothing
        Return nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeEinholungDrittauskuenfteAntrageinholungAktuelleAuskuenfte.LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Reads a file written by SaveToFile, or any XML file whose root is this class, and fails if
    ''' the file is missing.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeEinholungDrittauskuenfteAntrageinholungAktuelleAuskuenfte
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try 
            file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            LoadFromFile = nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeEinholungDrittauskuenfteAntrageinholungAktuelleAuskuenfte.Deserialize(xmlString)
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
