' Maps four XML structures from the namespace declared on each class onto classes that
' XmlSerializer can read and write: a law-office record, its name block, a party entry and a
' legal-form block. Each class keeps private fields behind plain properties and pairs optional
' members with ShouldSerialize methods, so empty values are left out of the XML. Each class also
' caches one XmlSerializer in a shared field. Objects go through Serialize into an indented string
' and then to disk via SaveToFile; LoadFromFile reads a file back and hands the text to
' Deserialize. The Boolean overloads wrap the throwing ones and report any exception through a
' ByRef parameter instead of raising it.
Option Explicit On
Option Infer Off
Option Strict On
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
#Region "Code generiert am 25.11.2020 14:28:23 aus Datei xjustiz_nachrichtenstrukturen_3.5.1.xsd"
#Region "Type.GDS.RA.Kanzlei"
''' <summary>
''' The XmlTypeAttribute gives this class the schema type name Type.GDS.RA.Kanzlei, which differs
''' from the VB name, and places its elements in the declared namespace. Scalar members are written
''' only when their ShouldSerialize method allows it. The three array members are written as
''' repeated sibling elements.
''' </summary>
<Serializable()> _
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")> _
<System.Xml.Serialization.XmlTypeAttribute(TypeName:="Type.GDS.RA.Kanzlei", Namespace:="http://www.xjustiz.de")> _
<System.ComponentModel.DesignerCategory("code")> _
Public Class TypeGDSRAKanzlei
    ''' <summary>
    ''' XML-Element-Name: bezeichnung
    ''' </summary>
    Private mbezeichnung As TypeGDSRAKanzleiBezeichnung
    ''' <summary>
    ''' XML-Element-Name: geschlecht
    ''' </summary>
    Private mgeschlecht As CodeGDSGeschlecht
    ''' <summary>
    ''' XML-Element-Name: rechtsform
    ''' </summary>
    Private mrechtsform As CodeGDSRechtsformTyp3
    ''' <summary>
    ''' XML-Element-Name: kanzleiform
    ''' </summary>
    Private mkanzleiform As CodeGDSKanzleiform
    ''' <summary>
    ''' XML-Element-Name: anschrift
    ''' </summary>
    Private manschrift() As TypeGDSAnschrift
    ''' <summary>
    ''' XML-Element-Name: telekommunikation
    ''' </summary>
    Private mtelekommunikation() As TypeGDSKommunikation
    ''' <summary>
    ''' XML-Element-Name: raImVerfahren
    ''' </summary>
    Private mraImVerfahren As TypeGDSNatuerlichePerson
    ''' <summary>
    ''' XML-Element-Name: bankverbindung
    ''' </summary>
    Private mbankverbindung() As TypeGDSBankverbindung
    ''' <summary>
    ''' XML-Element-Name: umsatzsteuerID
    ''' </summary>
    Private mumsatzsteuerID As String

    ''' <summary>
    ''' XML-Element-Name: bezeichnung
    ''' </summary>
    Public Property bezeichnung() As TypeGDSRAKanzleiBezeichnung
        Get
            Return Me.mbezeichnung
        End Get
        Set(value As TypeGDSRAKanzleiBezeichnung)
            ' Stores the caller's reference as is, so later changes the caller makes to that
            ' TypeGDSRAKanzleiBezeichnung object show up in this record and in its next
            ' serialization.
            Me.mbezeichnung = value
        End Set
    End Property
    ''' <summary>
    ''' XML-Element-Name: geschlecht
    ''' </summary>
    Public Property geschlecht() As CodeGDSGeschlecht
        Get
            Return Me.mgeschlecht
        End Get
        Set(value As CodeGDSGeschlecht)
            Me.mgeschlecht = value
        End Set
    End Property
    ''' <summary>
    ''' XML-Element-Name: rechtsform
    ''' </summary>
    Public Property rechtsform() As CodeGDSRechtsformTyp3
        Get
            Return Me.mrechtsform
        End Get
        Set(value As CodeGDSRechtsformTyp3)
            Me.mrechtsform = value
        End Set
    End Property
    ''' <summary>
    ''' XML-Element-Name: kanzleiform
    ''' </summary>
    Public Property kanzleiform() As CodeGDSKanzleiform
        Get
            Return Me.mkanzleiform
        End Get
        Set(value As CodeGDSKanzleiform)
            Me.mkanzleiform = value
        End Set
    End Property
    ''' <summary>
    ''' XML-Element-Name: anschrift
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("anschrift")> _
    Public Property anschrift() As TypeGDSAnschrift()
        Get
            ' Because the property carries XmlElementAttribute, each array entry is written as its
            ' own anschrift element directly inside the parent, with no wrapping list element.
            ' Nothing or an empty array writes no anschrift element at all.
            Return Me.manschrift
        End Get
        Set(value As TypeGDSAnschrift())
            ' The array reference is kept, not copied, so replacing an entry in the caller's array
            ' also changes what this object serializes.
            Me.manschrift = value
        End Set
    End Property
    ''' <summary>
    ''' XML-Element-Name: telekommunikation
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("telekommunikation")> _
    Public Property telekommunikation() As TypeGDSKommunikation()
        Get
            ' Works like anschrift: one telekommunikation element per entry and no wrapper
            ' element. This member has no ShouldSerialize method, so the array alone decides what
            ' is written.
            Return Me.mtelekommunikation
        End Get
        Set(value As TypeGDSKommunikation())
            Me.mtelekommunikation = value
        End Set
    End Property
    ''' <summary>
    ''' XML-Element-Name: raImVerfahren
    ''' </summary>
    Public Property raImVerfahren() As TypeGDSNatuerlichePerson
        Get
            Return Me.mraImVerfahren
        End Get
        Set(value As TypeGDSNatuerlichePerson)
            Me.mraImVerfahren = value
        End Set
    End Property
    ''' <summary>
    ''' XML-Element-Name: bankverbindung
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("bankverbindung")> _
    Public Property bankverbindung() As TypeGDSBankverbindung()
        Get
            ' Each bank connection becomes its own bankverbindung element, in array order. A
            ' Nothing array writes none.
            Return Me.mbankverbindung
        End Get
        Set(value As TypeGDSBankverbindung())
            Me.mbankverbindung = value
        End Set
    End Property
    ''' <summary>
    ''' XML-Element-Name: umsatzsteuerID
    ''' </summary>
    Public Property umsatzsteuerID() As String
        Get
            Return Me.mumsatzsteuerID
        End Get
        Set(value As String)
            Me.mumsatzsteuerID = value
        End Set
    End Property

    ''' <summary>
    ''' Creates the serializer on first use and keeps it for all later calls in this class. Building
    ''' an XmlSerializer is costly, so reusing it keeps repeated Serialize and Deserialize calls
    ''' cheap.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = (New XmlSerializerFactory).CreateSerializer(GetType(TypeGDSRAKanzlei))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Shared, so one instance serves every TypeGDSRAKanzlei object. Each class in this file has
    ''' its own separate field of this name.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer

    ''' <summary>
    ''' XmlSerializer looks for a public method named ShouldSerialize plus the property name and
    ''' skips that element when it returns False. Here the bezeichnung element is left out whenever
    ''' the field holds Nothing.
    ''' </summary>
    Public Overridable Function ShouldSerializebezeichnung() As Boolean
        Return (Not (Object.Equals(Me.mbezeichnung, Nothing)))
    End Function
    Public Overridable Function ShouldSerializegeschlecht() As Boolean
        ' Same rule for geschlecht: the element is dropped when the field compares equal to
        ' Nothing through Object.Equals.
        Return (Not (Object.Equals(Me.mgeschlecht, Nothing)))
    End Function
    Public Overridable Function ShouldSerializerechtsform() As Boolean
        Return (Not (Object.Equals(Me.mrechtsform, Nothing)))
    End Function
    Public Overridable Function ShouldSerializekanzleiform() As Boolean
        ' Leaves out kanzleiform when no value has been set.
        Return (Not (Object.Equals(Me.mkanzleiform, Nothing)))
    End Function
    Public Overridable Function ShouldSerializeraImVerfahren() As Boolean
        ' Leaves out raImVerfahren when no person is attached.
        Return (Not (Object.Equals(Me.mraImVerfahren, Nothing)))
    End Function
    Public Overridable Function ShouldSerializeumsatzsteuerID() As Boolean
        ' Uses String.IsNullOrEmpty, so an empty string is dropped just like Nothing. Saving ""
        ' and loading it back therefore yields Nothing, because the absent element never sets the
        ' property.
        Return Not String.IsNullOrEmpty(Me.umsatzsteuerID)
    End Function

    ''' <summary>
    ''' Writes this object into an in-memory stream as indented XML and reads it back as a string.
    ''' The result starts with an XML declaration and has this object as the root element.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim reader As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ms = New MemoryStream
            Dim settings As New XmlWriterSettings
            settings.Indent = true
            settings.IndentChars = "  "
            ' Only takes effect because Indent is True. It puts each attribute of an element, such
            ' as the namespace declarations on the root, on its own line.
            settings.NewLineOnAttributes = true
            ' The writer targets the memory stream rather than a StringWriter. With default
            ' settings it writes UTF-8 bytes, and the declaration says so.
            Dim writer As XmlWriter = xmlwriter.Create(ms, settings)
            SerializerXml.Serialize(writer, Me)
            ' Rewinds after writing. Without this the reader would start at the end of the stream
            ' and ReadToEnd would return an empty string.
            ms.Seek(0, SeekOrigin.Begin)
            ' StreamReader detects the byte order mark written by the UTF-8 writer and does not
            ' include it in the returned text.
            reader = New StreamReader(ms)
            Return reader.ReadToEnd
        Finally
            ' Disposing the reader also closes the memory stream. The separate check on ms still
            ' releases the stream when an exception struck before the reader was created.
            If (reader IsNot Nothing) Then
                reader.Dispose
            End If
            If (ms IsNot Nothing) Then
                ms.Dispose
            End If
        End Try
    End Function

     ''' <summary>
     ''' Clears both outputs before trying, so a caller that gets False always finds obj set to
     ''' Nothing and exception holding the cause.
     ''' </summary>
     Public shared Function Deserialize(input As String, ByRef obj as TypeGDSRAKanzlei, ByRef exception As System.exception) As Boolean
         exception = Nothing
         obj = Nothing
         Try
             obj = Deserialize(input)
             Return True
         Catch ex As system.exception
             ' Catches every exception type, including bad input and malformed XML, and turns it
             ' into a False result.
             exception = ex
             Return False
        End Try
     End Function

     Public shared Function Deserialize(input As String, ByRef obj As TypeGDSRAKanzlei) As Boolean
                ' Passes Nothing for the exception argument, so the error details are discarded
                ' and the caller learns only success or failure.
                Return Deserialize(input, obj, Nothing)
     End Function

     ''' <summary>
     ''' Throws on failure. A Nothing input raises ArgumentNullException from the StringReader. XML
     ''' that does not match this type raises InvalidOperationException from XmlSerializer.
     ''' </summary>
     Public shared Function Deserialize(input As String) as TypeGDSRAKanzlei
         Dim sr As StringReader = Nothing
         Try
             sr = New StringReader(input)
             ' The cast cannot change the outcome, because the cached serializer was built for
             ' this exact type.
             Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)),TypeGDSRAKanzlei)
       Finally
             If (sr IsNot Nothing) Then
                sr.Dispose
            End If
         End Try
     End Function

     ''' <summary>
     ''' Reads from the stream's current position and leaves the stream open. The caller owns it and
     ''' must close it.
     ''' </summary>
     Public Shared Function Deserialize(s As Stream) As TypeGDSRAKanzlei
              Return CType(SerializerXml.Deserialize(s), TypeGDSRAKanzlei)
      End Function

    ''' <summary>
    ''' Boolean form of SaveToFile. File-system errors such as a missing directory or denied access
    ''' come back as False with the exception set.
    ''' </summary>
    Public Overridable Function SaveToFile(fileName As String,ByRef exception As System.exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Overridable Sub SaveToFile(fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            ' Serializes before the file is opened. If serialization fails, an existing file of
            ' that name is left untouched instead of being truncated.
            Dim xmlString As String = Serialize()
            Dim fi As FileInfo = New FileInfo(fileName)
            ' CreateText creates the file, or overwrites an existing one, and writes UTF-8 text.
            sw = fi.CreateText
            ' WriteLine adds a line break after the closing root tag. Deserialize accepts that
            ' trailing whitespace when the file is read back.
            sw.WriteLine(xmlString)
            sw.Close
        Finally
            ' Dispose after the Close above has no further effect. It matters only when an
            ' exception skipped the Close.
            If (sw IsNot Nothing) Then
                sw.Dispose
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Boolean form of LoadFromFile. A missing file, a read error or invalid XML all lead to False
    ''' with obj set to Nothing.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String,ByRef obj as TypeGDSRAKanzlei,ByRef exception As System.exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(fileName As String,ByRef obj as TypeGDSRAKanzlei) As Boolean
        ' Drops the exception details the same way the matching Deserialize overload does.
        Return LoadFromFile(fileName, obj, Nothing)
    End Function

    ''' <summary>
    ''' Reads the whole file into a string and passes it to Deserialize(String), so files and
    ''' strings go through the same parsing path and raise the same exceptions.
    ''' </summary>
    Public shared Function LoadFromFile(fileName as string) as TypeGDSRAKanzlei
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        try
            ' FileMode.Open requires the file to exist, otherwise FileNotFoundException is raised.
            ' Read access is enough because the file is never written here.
            fs = New FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New StreamReader(fs)
            Dim XmlString as string = sr.ReadToEnd()
            ' Both the reader and the file are closed before parsing starts, so the file is not
            ' held open while the XML is deserialized.
            sr.Close()
            fs.Close()
            Return Deserialize(XmlString)
        Finally
            ' Guards each Dispose, because either constructor may have thrown before its variable
            ' was assigned.
            if(fs IsNot Nothing) Then
                fs.Dispose
            End If
            if(sr IsNot Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function


End Class
#End Region

#Region "Type.GDS.RA.Kanzlei.Bezeichnung"
''' <summary>
''' AnonymousType:=True marks a schema type with no name of its own. It appears only as the content
''' of the enclosing bezeichnung element. The element names contain dots, which VB identifiers
''' cannot hold, so the XmlElementAttribute names map them onto these properties.
''' </summary>
<Serializable()> _
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")> _
<System.ComponentModel.DesignerCategory("code")> _
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.xjustiz.de")> _
Public Class TypeGDSRAKanzleiBezeichnung
    ''' <summary>
    ''' XML-Element-Name: bezeichnung.aktuell
    ''' </summary>
    Private mbezeichnungaktuell As String
    ''' <summary>
    ''' XML-Element-Name: bezeichnung.alt
    ''' </summary>
    Private mbezeichnungalt() As String

    ''' <summary>
    ''' XML-Element-Name: bezeichnung.aktuell
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("bezeichnung.aktuell")> _
    Public Property bezeichnungaktuell() As String
        Get
            ' The current name maps to the bezeichnung.aktuell element through the attribute on
            ' the property.
            Return Me.mbezeichnungaktuell
        End Get
        Set(value As String)
            Me.mbezeichnungaktuell = value
        End Set
    End Property
    ''' <summary>
    ''' XML-Element-Name: bezeichnung.alt
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("bezeichnung.alt")> _
    Public Property bezeichnungalt() As String()
        Get
            ' Each former name becomes its own bezeichnung.alt element, in array order. This
            ' member has no ShouldSerialize method, so a Nothing array writes no element.
            Return Me.mbezeichnungalt
        End Get
        Set(value As String())
            Me.mbezeichnungalt = value
        End Set
    End Property

    ''' <summary>
    ''' Lazily builds and caches a serializer for this class alone. It is separate from the one in
    ''' TypeGDSRAKanzlei, so each class pays the creation cost once.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = (New XmlSerializerFactory).CreateSerializer(GetType(TypeGDSRAKanzleiBezeichnung))
            End If
            Return _serializerXml
        End Get
    End Property

    Private Shared _serializerXml As XmlSerializer

    Public Overridable Function ShouldSerializebezeichnungaktuell() As Boolean
        ' The current name is written only when it is neither Nothing nor empty.
        Return Not String.IsNullOrEmpty(Me.bezeichnungaktuell)
    End Function

    ''' <summary>
    ''' Same steps as TypeGDSRAKanzlei.Serialize. Here the root element is this name block by
    ''' itself, not the full office record.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim reader As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ms = New MemoryStream
            Dim settings As New XmlWriterSettings
            settings.Indent = true
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = true
            Dim writer As XmlWriter = xmlwriter.Create(ms, settings)
            SerializerXml.Serialize(writer, Me)
            ms.Seek(0, SeekOrigin.Begin)
            ' The rewind on the line above is what lets this reader see the whole document.
            reader = New StreamReader(ms)
            Return reader.ReadToEnd
        Finally
            If (reader IsNot Nothing) Then
                reader.Dispose
            End If
            If (ms IsNot Nothing) Then
                ms.Dispose
            End If
        End Try
    End Function

     ''' <summary>
     ''' Never throws. Failure returns False with obj cleared and the exception handed back.
     ''' </summary>
     Public shared Function Deserialize(input As String, ByRef obj as TypeGDSRAKanzleiBezeichnung, ByRef exception As System.exception) As Boolean
         exception = Nothing
         obj = Nothing
         Try
             obj = Deserialize(input)
             Return True
         Catch ex As system.exception
             exception = ex
             Return False
        End Try
     End Function

     Public shared Function Deserialize(input As String, ByRef obj As TypeGDSRAKanzleiBezeichnung) As Boolean
                ' Only a success flag reaches the caller, because the exception argument is
                ' Nothing.
                Return Deserialize(input, obj, Nothing)
     End Function

     ''' <summary>
     ''' Parses a string whose root holds just this name block. Nothing or mismatched XML raises an
     ''' exception from the StringReader or from XmlSerializer.
     ''' </summary>
     Public shared Function Deserialize(input As String) as TypeGDSRAKanzleiBezeichnung
         Dim sr As StringReader = Nothing
         Try
             sr = New StringReader(input)
             Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)),TypeGDSRAKanzleiBezeichnung)
       Finally
             If (sr IsNot Nothing) Then
                sr.Dispose
            End If
         End Try
     End Function

     ''' <summary>
     ''' Starts at the stream's current position and does not close the stream.
     ''' </summary>
     Public Shared Function Deserialize(s As Stream) As TypeGDSRAKanzleiBezeichnung
              Return CType(SerializerXml.Deserialize(s), TypeGDSRAKanzleiBezeichnung)
      End Function

    ''' <summary>
    ''' Reports any write failure as False instead of throwing.
    ''' </summary>
    Public Overridable Function SaveToFile(fileName As String,ByRef exception As System.exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Overridable Sub SaveToFile(fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            ' Builds the XML first, so a serialization failure never truncates the target file.
            Dim xmlString As String = Serialize()
            Dim fi As FileInfo = New FileInfo(fileName)
            sw = fi.CreateText
            sw.WriteLine(xmlString)
            sw.Close
        Finally
            If (sw IsNot Nothing) Then
                sw.Dispose
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Wraps LoadFromFile(String) and turns every exception into False plus the out parameter.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String,ByRef obj as TypeGDSRAKanzleiBezeichnung,ByRef exception As System.exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(fileName As String,ByRef obj as TypeGDSRAKanzleiBezeichnung) As Boolean
        Return LoadFromFile(fileName, obj, Nothing)
    End Function

    ''' <summary>
    ''' Loads the whole file as text and delegates to Deserialize(String). A missing file raises
    ''' FileNotFoundException.
    ''' </summary>
    Public shared Function LoadFromFile(fileName as string) as TypeGDSRAKanzleiBezeichnung
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        try
            fs = New FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New StreamReader(fs)
            Dim XmlString as string = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            Return Deserialize(XmlString)
        Finally
            if(fs IsNot Nothing) Then
                fs.Dispose
            End If
            if(sr IsNot Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function


End Class
#End Region

#Region "Type.GDS.Beteiligter"
''' <summary>
''' Two members only: a number string and a nested choice object. Each is written only when set, as
''' its ShouldSerialize method decides.
''' </summary>
<Serializable()> _
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")> _
<System.Xml.Serialization.XmlTypeAttribute(TypeName:="Type.GDS.Beteiligter", Namespace:="http://www.xjustiz.de")> _
<System.ComponentModel.DesignerCategory("code")> _
Public Class TypeGDSBeteiligter
    ''' <summary>
    ''' XML-Element-Name: beteiligtennummer
    ''' </summary>
    Private mbeteiligtennummer As String
    ''' <summary>
    ''' XML-Element-Name: auswahl_beteiligter
    ''' </summary>
    Private mauswahl_beteiligter As TypeGDSBeteiligterAuswahl_beteiligter

    ''' <summary>
    ''' XML-Element-Name: beteiligtennummer
    ''' </summary>
    Public Property beteiligtennummer() As String
        Get
            Return Me.mbeteiligtennummer
        End Get
        Set(value As String)
            ' Stored as text rather than as a number, so leading zeros and non-digit characters
            ' survive a save and reload unchanged.
            Me.mbeteiligtennummer = value
        End Set
    End Property
    ''' <summary>
    ''' XML-Element-Name: auswahl_beteiligter
    ''' </summary>
    Public Property auswahl_beteiligter() As TypeGDSBeteiligterAuswahl_beteiligter
        Get
            Return Me.mauswahl_beteiligter
        End Get
        Set(value As TypeGDSBeteiligterAuswahl_beteiligter)
            ' The nested object is kept by reference, so later changes to it appear in this
            ' object's output.
            Me.mauswahl_beteiligter = value
        End Set
    End Property

    ''' <summary>
    ''' One lazily created serializer shared by all TypeGDSBeteiligter instances.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = (New XmlSerializerFactory).CreateSerializer(GetType(TypeGDSBeteiligter))
            End If
            Return _serializerXml
        End Get
    End Property

    Private Shared _serializerXml As XmlSerializer

    Public Overridable Function ShouldSerializeauswahl_beteiligter() As Boolean
        ' The auswahl_beteiligter element is written only when a nested object is present.
        Return (Not (Object.Equals(Me.mauswahl_beteiligter, Nothing)))
    End Function
    Public Overridable Function ShouldSerializebeteiligtennummer() As Boolean
        ' An empty beteiligtennummer is dropped just like Nothing, so "" comes back as Nothing
        ' after a save and reload.
        Return Not String.IsNullOrEmpty(Me.beteiligtennummer)
    End Function

    ''' <summary>
    ''' Produces indented UTF-8 XML in memory and returns it as a string. The rewind before reading
    ''' is required, or the result would be empty.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim reader As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ms = New MemoryStream
            Dim settings As New XmlWriterSettings
            settings.Indent = true
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = true
            Dim writer As XmlWriter = xmlwriter.Create(ms, settings)
            SerializerXml.Serialize(writer, Me)
            ms.Seek(0, SeekOrigin.Begin)
            reader = New StreamReader(ms)
            Return reader.ReadToEnd
        Finally
            If (reader IsNot Nothing) Then
                reader.Dispose
            End If
            If (ms IsNot Nothing) Then
                ms.Dispose
            End If
        End Try
    End Function

     ''' <summary>
     ''' Sets obj and exception to Nothing before trying, so their values after a False result come
     ''' only from this call.
     ''' </summary>
     Public shared Function Deserialize(input As String, ByRef obj as TypeGDSBeteiligter, ByRef exception As System.exception) As Boolean
         exception = Nothing
         obj = Nothing
         Try
             obj = Deserialize(input)
             Return True
         Catch ex As system.exception
             exception = ex
             Return False
        End Try
     End Function

     Public shared Function Deserialize(input As String, ByRef obj As TypeGDSBeteiligter) As Boolean
                Return Deserialize(input, obj, Nothing)
     End Function

     ''' <summary>
     ''' Throws on Nothing input or on XML that does not describe this type. The Boolean overloads
     ''' above turn these exceptions into False.
     ''' </summary>
     Public shared Function Deserialize(input As String) as TypeGDSBeteiligter
         Dim sr As StringReader = Nothing
         Try
             sr = New StringReader(input)
             Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)),TypeGDSBeteiligter)
       Finally
             If (sr IsNot Nothing) Then
                sr.Dispose
            End If
         End Try
     End Function

     ''' <summary>
     ''' Does not rewind or close the given stream, so the caller positions it and disposes it.
     ''' </summary>
     Public Shared Function Deserialize(s As Stream) As TypeGDSBeteiligter
              Return CType(SerializerXml.Deserialize(s), TypeGDSBeteiligter)
      End Function

    Public Overridable Function SaveToFile(fileName As String,ByRef exception As System.exception) As Boolean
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
    ''' Serializes first, then creates or overwrites the file, then writes the XML with a trailing
    ''' line break.
    ''' </summary>
    Public Overridable Sub SaveToFile(fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize()
            Dim fi As FileInfo = New FileInfo(fileName)
            sw = fi.CreateText
            sw.WriteLine(xmlString)
            sw.Close
        Finally
            If (sw IsNot Nothing) Then
                sw.Dispose
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Catches every exception from opening, reading or parsing the file and reports it through the
    ''' ByRef parameters.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String,ByRef obj as TypeGDSBeteiligter,ByRef exception As System.exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(fileName As String,ByRef obj as TypeGDSBeteiligter) As Boolean
        Return LoadFromFile(fileName, obj, Nothing)
    End Function

    ''' <summary>
    ''' Opens the file read-only, reads it completely, closes it, and only then parses the text.
    ''' </summary>
    Public shared Function LoadFromFile(fileName as string) as TypeGDSBeteiligter
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        try
            fs = New FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New StreamReader(fs)
            Dim XmlString as string = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            Return Deserialize(XmlString)
        Finally
            if(fs IsNot Nothing) Then
                fs.Dispose
            End If
            if(sr IsNot Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function


End Class
#End Region

#Region "Type.GDS.NatuerlichePerson.Registereintragung.NatuerlichePerson.Angaben_zur_Rechtsform"
''' <summary>
''' An anonymous schema type, used only inline inside its enclosing element. It pairs a legal-form
''' value with an optional free-text name, and each part is written only when set.
''' </summary>
<Serializable()> _
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")> _
<System.ComponentModel.DesignerCategory("code")> _
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.xjustiz.de")> _
Public Class TypeGDSNatuerlichePersonRegistereintragungNatuerlichePersonAngabenZurRechtsform
    ''' <summary>
    ''' XML-Element-Name: rechtsform
    ''' </summary>
    Private mrechtsform As CodeGDSRechtsformTyp3
    ''' <summary>
    ''' XML-Element-Name: weitereBezeichnung
    ''' </summary>
    Private mweitereBezeichnung As String

    ''' <summary>
    ''' XML-Element-Name: rechtsform
    ''' </summary>
    Public Property rechtsform() As CodeGDSRechtsformTyp3
        Get
            Return Me.mrechtsform
        End Get
        Set(value As CodeGDSRechtsformTyp3)
            ' Stores the given reference without copying it.
            Me.mrechtsform = value
        End Set
    End Property
    ''' <summary>
    ''' XML-Element-Name: weitereBezeichnung
    ''' </summary>
    Public Property weitereBezeichnung() As String
        Get
            Return Me.mweitereBezeichnung
        End Get
        Set(value As String)
            Me.mweitereBezeichnung = value
        End Set
    End Property

    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                ' Creates this class's own serializer the first time it is needed and reuses it
                ' for every later call.
                _serializerXml = (New XmlSerializerFactory).CreateSerializer(GetType(TypeGDSNatuerlichePersonRegistereintragungNatuerlichePersonAngabenZurRechtsform))
            End If
            Return _serializerXml
        End Get
    End Property

    Private Shared _serializerXml As XmlSerializer

    Public Overridable Function ShouldSerializerechtsform() As Boolean
        ' Leaves out rechtsform while the field holds Nothing.
        Return (Not (Object.Equals(Me.mrechtsform, Nothing)))
    End Function
    Public Overridable Function ShouldSerializeweitereBezeichnung() As Boolean
        ' Leaves out weitereBezeichnung when it is Nothing or empty, so an empty name is not kept
        ' across a save and reload.
        Return Not String.IsNullOrEmpty(Me.weitereBezeichnung)
    End Function

    ''' <summary>
    ''' Same in-memory path as the other classes: write indented XML, rewind, read it back as a
    ''' string.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim reader As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ms = New MemoryStream
            Dim settings As New XmlWriterSettings
            settings.Indent = true
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = true
            Dim writer As XmlWriter = xmlwriter.Create(ms, settings)
            SerializerXml.Serialize(writer, Me)
            ms.Seek(0, SeekOrigin.Begin)
            reader = New StreamReader(ms)
            Return reader.ReadToEnd
        Finally
            If (reader IsNot Nothing) Then
                reader.Dispose
            End If
            If (ms IsNot Nothing) Then
                ms.Dispose
            End If
        End Try
    End Function

     ''' <summary>
     ''' Never throws. On any failure it returns False and hands back the exception.
     ''' </summary>
     Public shared Function Deserialize(input As String, ByRef obj as TypeGDSNatuerlichePersonRegistereintragungNatuerlichePersonAngabenZurRechtsform, ByRef exception As System.exception) As Boolean
         exception = Nothing
         obj = Nothing
         Try
             obj = Deserialize(input)
             Return True
         Catch ex As system.exception
             exception = ex
             Return False
        End Try
     End Function

     Public shared Function Deserialize(input As String, ByRef obj As TypeGDSNatuerlichePersonRegistereintragungNatuerlichePersonAngabenZurRechtsform) As Boolean
                Return Deserialize(input, obj, Nothing)
     End Function

     ''' <summary>
     ''' Parses a string whose root holds only this block. Bad input raises an exception from the
     ''' StringReader or from XmlSerializer.
     ''' </summary>
     Public shared Function Deserialize(input As String) as TypeGDSNatuerlichePersonRegistereintragungNatuerlichePersonAngabenZurRechtsform
         Dim sr As StringReader = Nothing
         Try
             sr = New StringReader(input)
             Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)),TypeGDSNatuerlichePersonRegistereintragungNatuerlichePersonAngabenZurRechtsform)
       Finally
             If (sr IsNot Nothing) Then
                sr.Dispose
            End If
         End Try
     End Function

     ''' <summary>
     ''' Leaves the given stream open at the position where parsing stopped.
     ''' </summary>
     Public Shared Function Deserialize(s As Stream) As TypeGDSNatuerlichePersonRegistereintragungNatuerlichePersonAngabenZurRechtsform
              Return CType(SerializerXml.Deserialize(s), TypeGDSNatuerlichePersonRegistereintragungNatuerlichePersonAngabenZurRechtsform)
      End Function

    Public Overridable Function SaveToFile(fileName As String,ByRef exception As System.exception) As Boolean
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
    ''' Serializes before creating the file, so a failed serialization leaves any existing file
    ''' intact.
    ''' </summary>
    Public Overridable Sub SaveToFile(fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize()
            Dim fi As FileInfo = New FileInfo(fileName)
            sw = fi.CreateText
            sw.WriteLine(xmlString)
            sw.Close
        Finally
            If (sw IsNot Nothing) Then
                sw.Dispose
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Returns False with obj set to Nothing when the file is missing, unreadable or not valid XML
    ''' for this type.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String,ByRef obj as TypeGDSNatuerlichePersonRegistereintragungNatuerlichePersonAngabenZurRechtsform,ByRef exception As System.exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(fileName As String,ByRef obj as TypeGDSNatuerlichePersonRegistereintragungNatuerlichePersonAngabenZurRechtsform) As Boolean
        Return LoadFromFile(fileName, obj, Nothing)
    End Function

    ''' <summary>
    ''' Reads the file into a string, releases the file, and then parses that string with
    ''' Deserialize(String).
    ''' </summary>
    Public shared Function LoadFromFile(fileName as string) as TypeGDSNatuerlichePersonRegistereintragungNatuerlichePersonAngabenZurRechtsform
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        try
            fs = New FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New StreamReader(fs)
            Dim XmlString as string = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            Return Deserialize(XmlString)
        Finally
            if(fs IsNot Nothing) Then
                fs.Dispose
            End If
            if(sr IsNot Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function


End Class
#End Region

#End Region
