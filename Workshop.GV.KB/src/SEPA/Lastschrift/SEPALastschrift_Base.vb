Imports System.Xml.Serialization
Imports System.IO

Namespace SEPA.Lastschrift
''' ----------------------------------------------------------------------------------------
''' <summary>
''' Creditor's party. Dies Klasse ist KEINE originale SEPA-Klasse und unterscheidet sich 
''' von der standardisierten Klasse "PartyIdentificationSEPA1" lediglich dadurch, dass die
''' Auswahlmöglichkeit des Choice-Elements "Id" abweichend wie folgt reduziert wurde:
'''  - Externer Identfier des Kunden (OrgId/Othr/ID & OrgId/Othr/SchmeNm/Prtry="K")  
''' </summary>
''' ----------------------------------------------------------------------------------------
<Serializable(), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute(Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.008.001.02")> _
Public Class PartyIdentificationSEPA1

    ' Private variable names
    Private mnm As String
    ''' <summary>
    ''' XmlSerializer writes the properties in the order reflection returns them, which in practice
    ''' is their declaration order. Moving the Nm or Id property may change the element order.
    ''' </summary>
    Private mid As PartySEPAChoice

    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

    '''<remarks/>
    Public Property Nm() As String
        Get
            Return Me.mnm
        End Get
        Set(value As String)
            Me.mnm = Value
        End Set
    End Property

    ''' <summary>
    ''' 1. LIM-Kundenkennung (Pers-Nr)
    ''' 2. externer Identfier des Kunden (OrgId/Othr/ID & OrgId/Othr/SchmeNm/Prtry="K")    
    ''' </summary>
    ''' <remarks>
    ''' ist im ISO-Schema ein Choice der beiden o.g. Elemente
    ''' </remarks>
    Public Property Id() As PartySEPAChoice
        Get
            ' Creating the choice lazily lets callers write x.Id.Item = ... without a null check.
            ' The side effect is that this read alone makes ShouldSerializeId return True.
            If Me.mid Is Nothing Then
                Me.mid = New PartySEPAChoice()
            End If
            Return Me.mid
        End Get
        Set(value As PartySEPAChoice)
            Me.mid = Value
        End Set
    End Property

    ''' <summary>
    ''' Holt einen XmlSerializer zu Serialisierung und Deserialisierung.
    ''' </summary>
    ''' <value>Instance eines XmlSerializer.</value>
    ''' <remarks>Der erstellte XmlSerializer wird für die Hierarchie gecached.</remarks>
    Private Shared ReadOnly Property Serializer As System.Xml.Serialization.XmlSerializer
        Get
            If sSerializer Is Nothing Then
                ' Building an XmlSerializer generates serialization code and is costly, so one
                ' instance per class is kept in a Shared field. The check and the assignment are
                ' not locked; concurrent first calls may each build one, and the last assignment
                ' stays.
                sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(PartyIdentificationSEPA1))
            End If
            Return sSerializer
        End Get
    End Property

    Public Overridable Function ShouldSerializeId() As Boolean
        ' This checks the field rather than the Id property because the Id getter creates an empty
        ' PartySEPAChoice on first read. Testing the property would make Id always serialize. As
        ' it is, Id is written once it was set or read, so even a plain read leaves an empty Id
        ' element in the output.
        Return Not Object.Equals(Me.mid, Nothing)
    End Function

    Public Overridable Function ShouldSerializeNm() As Boolean
        ' Nm = "" is treated like Nothing, so no Nm element is written at all.
        Return Not String.IsNullOrEmpty(Me.Nm)
    End Function

    ''' <summary>
    ''' Erstellt eine XML-Serialisierung des Objekts.
    ''' </summary>
    ''' <returns>Serialisierungs-String.</returns>
    Public Overridable Function Serialize() As String
        Dim reader As System.IO.StreamReader = Nothing
        Dim stream As System.IO.MemoryStream = Nothing
        Try
            stream = New System.IO.MemoryStream
            ' Default settings mean UTF-8 with a byte order mark, no indentation and an XML
            ' declaration. The serializer also adds xsi and xsd namespace declarations to the root
            ' element.
            Dim settings As New System.Xml.XmlWriterSettings()
            Dim w As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(stream, settings)
            Serializer.Serialize(w, Me)
            ' Writing leaves the position at the end of the stream; without rewinding, ReadToEnd
            ' would return an empty string.
            stream.Seek(0, SeekOrigin.Begin)
            ' StreamReader detects and drops the byte order mark, so the returned string starts
            ' with the XML declaration, which names utf-8.
            reader = New System.IO.StreamReader(stream)
            Return reader.ReadToEnd()
        Finally
            If Not reader Is Nothing Then reader.Dispose()
            If Not stream Is Nothing Then stream.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Deserialisiert einen XML-String.
    ''' </summary>
    ''' <param name="input">XML-String zur Deserialisierung.</param>
    ''' <param name="obj">Neue Objektinstanz.</param>
    ''' <param name="exception">Exception für Fehlerfall.</param>
    ''' <returns>Erfolgswert.</returns>
    Public Shared Function Deserialize(input As String, ByRef obj As PartyIdentificationSEPA1, ByRef exception As System.Exception) As Boolean
        ' Both ByRef results are reset first. On failure obj is Nothing and exception holds the
        ' cause; on success exception is Nothing.
        exception = Nothing
        obj = Nothing
        Try
            obj = Deserialize(input)
            Return True
        Catch ex As System.Exception
            ' Every exception is caught, including malformed XML or an unexpected root element, so
            ' callers must check the return value.
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Deserialisiert einen XML-String.
    ''' </summary>
    ''' <param name="input">XML-String zur Deserialisierung.</param>
    ''' <param name="obj">Neue Objektinstanz.</param>
    ''' <returns>Erfolgswert.</returns>
    Public Shared Function Deserialize(input As String, ByRef obj As PartyIdentificationSEPA1) As Boolean
        ' Passing Nothing to the ByRef parameter hands over a temporary, so the exception is
        ' discarded and only True or False reaches the caller.
        Return Deserialize(input, obj, Nothing)
    End Function

    ''' <summary>
    ''' Deserialisiert einen XML-String.
    ''' </summary>
    ''' <param name="input">XML-String zur Deserialisierung.</param>
    ''' <returns>Neue Objektinstanz.</returns>
    Public Shared Function Deserialize(input As String) As PartyIdentificationSEPA1
        Dim rdr As System.IO.StringReader = Nothing
        Try
            ' A Nothing input makes the StringReader constructor throw.
            rdr = New System.IO.StringReader(input)
            ' XmlReader.Create with default settings rejects a DTD in the input. Because it reads
            ' from a string, any encoding named in the XML declaration is ignored.
            Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(rdr)), PartyIdentificationSEPA1)
        Finally
            If Not rdr Is Nothing Then rdr.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Deserialisiert einen XML-Stream.
    ''' </summary>
    ''' <param name="s">XML-Stream zur Deserialisierung.</param>
    ''' <returns>Neue Objektinstanz.</returns>
    Public Shared Function Deserialize(s As System.IO.Stream) As PartyIdentificationSEPA1
        ' Reading starts at the stream's current position. The stream is not closed here and stays
        ' with the caller.
        Return CType(Serializer.Deserialize(s), PartyIdentificationSEPA1)
    End Function

    ''' <summary>
    ''' Speichert die Instanz als XML-Serialisierungsdatei.
    ''' </summary>
    ''' <param name="fileName">Zieldateiname.</param>
    ''' <param name="exception">Exception für Fehlerfall.</param>
    ''' <returns>Erfolgswert.</returns>
    Public Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
        ' This follows the same pattern as Deserialize: failures come back as False plus the
        ' exception instead of being thrown, and exception is Nothing on success.
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Speichert die Instanz als XML-Serialisierungsdatei.
    ''' </summary>
    ''' <param name="fileName">Zieldateiname.</param>
    Public Overridable Sub SaveToFile(fileName As String)
        Dim writer As System.IO.StreamWriter = Nothing
        Try
            ' Serializing before the file is opened means a serialization error leaves an existing
            ' file untouched.
            Dim xml As String = Me.Serialize()
            Dim info As FileInfo = New FileInfo(fileName)
            ' CreateText creates the file or overwrites an existing one and writes UTF-8 without a
            ' byte order mark; the declaration produced by Serialize also says utf-8. A failure
            ' after this point leaves a truncated or partial file behind.
            writer = info.CreateText()
            ' WriteLine adds a line break after the root element. LoadFromFile reads it back as
            ' trailing whitespace, which XML allows.
            writer.WriteLine(xml)
            writer.Flush()
            writer.Close()
        Finally
            ' This covers a failure in WriteLine; after a successful Close, Dispose does nothing
            ' further.
            If Not writer Is Nothing Then writer.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Liest eine Instanz einer XML-Serialisierungsdatei.
    ''' </summary>
    ''' <param name="fileName">Quelldateiname.</param>
    ''' <param name="obj">Neue Objektinstanz.</param>
    ''' <param name="exception">Exception für Fehlerfall.</param>
    ''' <returns>Erfolgswert.</returns>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As PartyIdentificationSEPA1, ByRef exception As Exception) As Boolean
        exception = Nothing
        ' obj is Nothing whenever False is returned.
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Liest eine Instanz einer XML-Serialisierungsdatei.
    ''' </summary>
    ''' <param name="fileName">Quelldateiname.</param>
    ''' <param name="obj">Neue Objektinstanz.</param>
    ''' <returns>Erfolgswert.</returns>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As PartyIdentificationSEPA1) As Boolean
        ' As with Deserialize, the exception is discarded and only the success value is returned.
        Return LoadFromFile(fileName, obj, Nothing)
    End Function

    ''' <summary>
    ''' Liest eine Instanz einer XML-Serialisierungsdatei.
    ''' </summary>
    ''' <param name="fileName">Quelldateiname.</param>
    ''' <returns>Neue Objektinstanz.</returns>
    Public Shared Function LoadFromFile(fileName As String) As PartyIdentificationSEPA1
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' FileMode.Open requires an existing file. A missing file raises
            ' FileNotFoundException, which the ByRef overloads turn into False.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            ' StreamReader honours a byte order mark and otherwise assumes UTF-8, which matches
            ' what SaveToFile writes.
            sr = New StreamReader(file)
            ' The whole file is read into memory and closed before parsing, so it is not held open
            ' while the XML is deserialized.
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            file.Close()

            Return Deserialize(xmlString)
        Finally
            ' Close already ran on success; these calls only matter when opening or reading
            ' throws.
            If Not file Is Nothing Then file.Dispose()
            If Not sr Is Nothing Then sr.Dispose()
        End Try
    End Function
End Class

''' <summary>
''' Creditor's party. Dies Klasse ist KEINE originale SEPA-Klasse und unterscheidet sich 
''' von der standardisierten Klasse "PartySEPAChoice" lediglich dadurch, dass die
''' Auswahlmöglichkeit des Choice-Elements "Id" abweichend wie folgt reduziert wurde:
'''  - Externer Identfier des Kunden (OrgId/Othr/ID & OrgId/Othr/SchmeNm/Prtry="K")  
''' </summary>
''' ----------------------------------------------------------------------------------------
<Serializable(), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute(Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.008.001.02")> _
Public Class PartySEPAChoice

    ''' <summary>
    ''' The runtime type of Item picks the element: OrganisationIdentificationSEPAChoice is written
    ''' as OrgId, PersonIdentificationSEPA1Choice as PrvtId. Any other type makes serialization
    ''' throw. Nothing writes neither element, so the enclosing Id is empty.
    ''' </summary>
    Private mitem As Object

    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

    ''' <remarks/>
    <System.Xml.Serialization.XmlElementAttribute("OrgId", GetType(OrganisationIdentificationSEPAChoice)), _
    System.Xml.Serialization.XmlElementAttribute("PrvtId", GetType(PersonIdentificationSEPA1Choice))> _
    Public Property Item() As Object
        Get
            Return Me.mitem
        End Get
        Set(value As Object)
            Me.mitem = value
        End Set
    End Property

    ''' <summary>
    ''' Holt einen XmlSerializer zu Serialisierung und Deserialisierung.
    ''' </summary>
    ''' <value>Instance eines XmlSerializer.</value>
    ''' <remarks>Der erstellte XmlSerializer wird für die Hierarchie gecached.</remarks>
    Private Shared ReadOnly Property Serializer As System.Xml.Serialization.XmlSerializer
        Get
            If sSerializer Is Nothing Then
                ' Each class keeps its own cached serializer. The check and the assignment are not
                ' locked, as in PartyIdentificationSEPA1.
                sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(PartySEPAChoice))
            End If
            Return sSerializer
        End Get
    End Property

    ''' <summary>
    ''' Erstellt eine XML-Serialisierung des Objekts.
    ''' </summary>
    ''' <returns>Serialisierungs-String.</returns>
    Public Overridable Function Serialize() As String
        Dim reader As System.IO.StreamReader = Nothing
        Dim stream As System.IO.MemoryStream = Nothing
        Try
            stream = New System.IO.MemoryStream
            Dim settings As New System.Xml.XmlWriterSettings()
            Dim w As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(stream, settings)
            Serializer.Serialize(w, Me)
            ' This rewind is required; without it ReadToEnd returns an empty string.
            stream.Seek(0, SeekOrigin.Begin)
            reader = New System.IO.StreamReader(stream)
            Return reader.ReadToEnd()
        Finally
            If Not reader Is Nothing Then reader.Dispose()
            If Not stream Is Nothing Then stream.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Deserialisiert einen XML-String.
    ''' </summary>
    ''' <param name="input">XML-String zur Deserialisierung.</param>
    ''' <param name="obj">Neue Objektinstanz.</param>
    ''' <param name="exception">Exception für Fehlerfall.</param>
    ''' <returns>Erfolgswert.</returns>
    Public Shared Function Deserialize(input As String, ByRef obj As PartySEPAChoice, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        ' On failure obj is Nothing and exception holds the cause.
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
    ''' Deserialisiert einen XML-String.
    ''' </summary>
    ''' <param name="input">XML-String zur Deserialisierung.</param>
    ''' <param name="obj">Neue Objektinstanz.</param>
    ''' <returns>Erfolgswert.</returns>
    Public Shared Function Deserialize(input As String, ByRef obj As PartySEPAChoice) As Boolean
        Return Deserialize(input, obj, Nothing)
    End Function

    ''' <summary>
    ''' Deserialisiert einen XML-String.
    ''' </summary>
    ''' <param name="input">XML-String zur Deserialisierung.</param>
    ''' <returns>Neue Objektinstanz.</returns>
    Public Shared Function Deserialize(input As String) As PartySEPAChoice
        Dim rdr As System.IO.StringReader = Nothing
        Try
            rdr = New System.IO.StringReader(input)
            ' The default reader settings reject a DTD, and a Nothing input makes the StringReader
            ' constructor throw.
            Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(rdr)), PartySEPAChoice)
        Finally
            If Not rdr Is Nothing Then rdr.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Deserialisiert einen XML-Stream.
    ''' </summary>
    ''' <param name="s">XML-Stream zur Deserialisierung.</param>
    ''' <returns>Neue Objektinstanz.</returns>
    Public Shared Function Deserialize(s As System.IO.Stream) As PartySEPAChoice
        ' The stream is read from its current position and is left open for the caller.
        Return CType(Serializer.Deserialize(s), PartySEPAChoice)
    End Function

    ''' <summary>
    ''' Speichert die Instanz als XML-Serialisierungsdatei.
    ''' </summary>
    ''' <param name="fileName">Zieldateiname.</param>
    ''' <param name="exception">Exception für Fehlerfall.</param>
    ''' <returns>Erfolgswert.</returns>
    Public Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Speichert die Instanz als XML-Serialisierungsdatei.
    ''' </summary>
    ''' <param name="fileName">Zieldateiname.</param>
    Public Overridable Sub SaveToFile(fileName As String)
        Dim writer As System.IO.StreamWriter = Nothing
        Try
            ' Serializing first keeps an existing file unchanged if serialization throws.
            Dim xml As String = Me.Serialize()
            Dim info As FileInfo = New FileInfo(fileName)
            ' This overwrites any existing file; a later failure leaves a partial file.
            writer = info.CreateText()
            writer.WriteLine(xml)
            writer.Flush()
            writer.Close()
        Finally
            If Not writer Is Nothing Then writer.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Liest eine Instanz einer XML-Serialisierungsdatei.
    ''' </summary>
    ''' <param name="fileName">Quelldateiname.</param>
    ''' <param name="obj">Neue Objektinstanz.</param>
    ''' <param name="exception">Exception für Fehlerfall.</param>
    ''' <returns>Erfolgswert.</returns>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As PartySEPAChoice, ByRef exception As Exception) As Boolean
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

    ''' <summary>
    ''' Liest eine Instanz einer XML-Serialisierungsdatei.
    ''' </summary>
    ''' <param name="fileName">Quelldateiname.</param>
    ''' <param name="obj">Neue Objektinstanz.</param>
    ''' <returns>Erfolgswert.</returns>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As PartySEPAChoice) As Boolean
        Return LoadFromFile(fileName, obj, Nothing)
    End Function

    ''' <summary>
    ''' Liest eine Instanz einer XML-Serialisierungsdatei.
    ''' </summary>
    ''' <param name="fileName">Quelldateiname.</param>
    ''' <returns>Neue Objektinstanz.</returns>
    Public Shared Function LoadFromFile(fileName As String) As PartySEPAChoice
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' A missing file throws, and the ByRef overload reports that as False.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            ' The file is released before parsing starts.
            file.Close()

            Return Deserialize(xmlString)
        Finally
            If Not file Is Nothing Then file.Dispose()
            If Not sr Is Nothing Then sr.Dispose()
        End Try

    End Function
End Class

''' ----------------------------------------------------------------------------------------
''' <summary>
''' Party identification
''' </summary>
''' ----------------------------------------------------------------------------------------
<Serializable(), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute(Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.008.001.02")> _
Public Class OrganisationIdentificationSEPAChoice

    ''' <summary>
    ''' The runtime type of Item picks the element: a String is written as BICOrBEI, a
    ''' GenericOrganisationIdentification1 as Othr. Any other type makes serialization throw, and
    ''' Nothing writes neither element.
    ''' </summary>
    Private mitem As Object

    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

    ''' <remarks/>
    <System.Xml.Serialization.XmlElementAttribute("BICOrBEI", GetType(String)), _
    System.Xml.Serialization.XmlElementAttribute("Othr", GetType(GenericOrganisationIdentification1))> _
    Public Property Item() As Object
        Get
            Return Me.mitem
        End Get
        Set(value As Object)
            Me.mitem = value
        End Set
    End Property

    ''' <summary>
    ''' Holt einen XmlSerializer zu Serialisierung und Deserialisierung.
    ''' </summary>
    ''' <value>Instance eines XmlSerializer.</value>
    ''' <remarks>Der erstellte XmlSerializer wird für die Hierarchie gecached.</remarks>
    Private Shared ReadOnly Property Serializer As System.Xml.Serialization.XmlSerializer
        Get
            If sSerializer Is Nothing Then
                sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(OrganisationIdentificationSEPAChoice))
            End If
            Return sSerializer
        End Get
    End Property

    ''' <summary>
    ''' Erstellt eine XML-Serialisierung des Objekts.
    ''' </summary>
    ''' <returns>Serialisierungs-String.</returns>
    Public Overridable Function Serialize() As String
        Dim reader As System.IO.StreamReader = Nothing
        Dim stream As System.IO.MemoryStream = Nothing
        Try
            stream = New System.IO.MemoryStream
            Dim settings As New System.Xml.XmlWriterSettings()
            Dim w As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(stream, settings)
            Serializer.Serialize(w, Me)
            ' This rewind is required; without it ReadToEnd returns an empty string.
            stream.Seek(0, SeekOrigin.Begin)
            reader = New System.IO.StreamReader(stream)
            Return reader.ReadToEnd()
        Finally
            If Not reader Is Nothing Then reader.Dispose()
            If Not stream Is Nothing Then stream.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Deserialisiert einen XML-String.
    ''' </summary>
    ''' <param name="input">XML-String zur Deserialisierung.</param>
    ''' <param name="obj">Neue Objektinstanz.</param>
    ''' <param name="exception">Exception für Fehlerfall.</param>
    ''' <returns>Erfolgswert.</returns>
    Public Shared Function Deserialize(input As String, ByRef obj As OrganisationIdentificationSEPAChoice, ByRef exception As System.Exception) As Boolean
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
    ''' Deserialisiert einen XML-String.
    ''' </summary>
    ''' <param name="input">XML-String zur Deserialisierung.</param>
    ''' <param name="obj">Neue Objektinstanz.</param>
    ''' <returns>Erfolgswert.</returns>
    Public Shared Function Deserialize(input As String, ByRef obj As OrganisationIdentificationSEPAChoice) As Boolean
        Return Deserialize(input, obj, Nothing)
    End Function

    ''' <summary>
    ''' Deserialisiert einen XML-String.
    ''' </summary>
    ''' <param name="input">XML-String zur Deserialisierung.</param>
    ''' <returns>Neue Objektinstanz.</returns>
    Public Shared Function Deserialize(input As String) As OrganisationIdentificationSEPAChoice
        Dim rdr As System.IO.StringReader = Nothing
        Try
            rdr = New System.IO.StringReader(input)
            ' The default reader settings reject a DTD, and a Nothing input makes the StringReader
            ' constructor throw.
            Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(rdr)), OrganisationIdentificationSEPAChoice)
        Finally
            If Not rdr Is Nothing Then rdr.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Deserialisiert einen XML-Stream.
    ''' </summary>
    ''' <param name="s">XML-Stream zur Deserialisierung.</param>
    ''' <returns>Neue Objektinstanz.</returns>
    Public Shared Function Deserialize(s As System.IO.Stream) As OrganisationIdentificationSEPAChoice
        Return CType(Serializer.Deserialize(s), OrganisationIdentificationSEPAChoice)
    End Function

    ''' <summary>
    ''' Speichert die Instanz als XML-Serialisierungsdatei.
    ''' </summary>
    ''' <param name="fileName">Zieldateiname.</param>
    ''' <param name="exception">Exception für Fehlerfall.</param>
    ''' <returns>Erfolgswert.</returns>
    Public Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Speichert die Instanz als XML-Serialisierungsdatei.
    ''' </summary>
    ''' <param name="fileName">Zieldateiname.</param>
    Public Overridable Sub SaveToFile(fileName As String)
        Dim writer As System.IO.StreamWriter = Nothing
        Try
            ' Serializing first keeps an existing file unchanged if serialization throws.
            Dim xml As String = Me.Serialize()
            Dim info As FileInfo = New FileInfo(fileName)
            ' This overwrites any existing file; a later failure leaves a partial file.
            writer = info.CreateText()
            writer.WriteLine(xml)
            writer.Close()
        Finally
            If Not writer Is Nothing Then writer.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Liest eine Instanz einer XML-Serialisierungsdatei.
    ''' </summary>
    ''' <param name="fileName">Quelldateiname.</param>
    ''' <param name="obj">Neue Objektinstanz.</param>
    ''' <param name="exception">Exception für Fehlerfall.</param>
    ''' <returns>Erfolgswert.</returns>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As OrganisationIdentificationSEPAChoice, ByRef exception As Exception) As Boolean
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

    ''' <summary>
    ''' Liest eine Instanz einer XML-Serialisierungsdatei.
    ''' </summary>
    ''' <param name="fileName">Quelldateiname.</param>
    ''' <param name="obj">Neue Objektinstanz.</param>
    ''' <returns>Erfolgswert.</returns>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As OrganisationIdentificationSEPAChoice) As Boolean
        Return LoadFromFile(fileName, obj, Nothing)
    End Function

    ''' <summary>
    ''' Liest eine Instanz einer XML-Serialisierungsdatei.
    ''' </summary>
    ''' <param name="fileName">Quelldateiname.</param>
    ''' <returns>Neue Objektinstanz.</returns>
    Public Shared Function LoadFromFile(fileName As String) As OrganisationIdentificationSEPAChoice
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            ' The file is released before parsing starts.
            file.Close()

            Return Deserialize(xmlString)
        Finally
            If Not file Is Nothing Then file.Dispose()
            If Not sr Is Nothing Then sr.Dispose()
        End Try

    End Function
End Class

''' ----------------------------------------------------------------------------------------
''' <summary>
''' Generic identification
''' </summary>
''' ----------------------------------------------------------------------------------------
<Serializable(), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute(Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.008.001.02")> _
Public Class GenericOrganisationIdentification1

    ' Private variable names
    Private mid As String
    ''' <summary>
    ''' As with Nm and Id above, the declaration order of Id, SchmeNm and Issr in practice decides
    ''' the element order written.
    ''' </summary>
    Private mschmeNm As OrganisationIdentificationSchemeName1Choice
    Private missr As String

    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

    ''' <remarks/>
    Public Property Id() As String
        Get
            Return Me.mid
        End Get
        Set(value As String)
            Me.mid = Value
        End Set
    End Property

    '''<remarks/>
    Public Property SchmeNm() As OrganisationIdentificationSchemeName1Choice
        Get
            If Me.mschmeNm Is Nothing Then
                Me.mschmeNm = New OrganisationIdentificationSchemeName1Choice()
            End If
            Return Me.mschmeNm
        End Get
        Set(value As OrganisationIdentificationSchemeName1Choice)
            Me.mschmeNm = Value
        End Set
    End Property

    '''<remarks/>
    Public Property Issr() As String
        Get
            Return Me.missr
        End Get
        Set(value As String)
            Me.missr = Value
        End Set
    End Property

    ''' <summary>
    ''' Holt einen XmlSerializer zu Serialisierung und Deserialisierung.
    ''' </summary>
    ''' <value>Instance eines XmlSerializer.</value>
    ''' <remarks>Der erstellte XmlSerializer wird für die Hierarchie gecached.</remarks>
    Private Shared ReadOnly Property Serializer As System.Xml.Serialization.XmlSerializer
        Get
            If sSerializer Is Nothing Then
                sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(GenericOrganisationIdentification1))
            End If
            Return sSerializer
        End Get
    End Property

    Public Overridable Function ShouldSerializeSchmeNm() As Boolean
        ' This follows the same pattern as ShouldSerializeId: the field is tested so the lazy
        ' SchmeNm getter does not force the element out. Once SchmeNm has been read it is written,
        ' as an empty element if its Item is empty.
        Return Not Object.Equals(Me.mschmeNm, Nothing)
    End Function

    Public Overridable Function ShouldSerializeId() As Boolean
        ' An empty Id is not written, the same as Nothing.
        Return Not String.IsNullOrEmpty(Me.Id)
    End Function

    Public Overridable Function ShouldSerializeIssr() As Boolean
        ' An empty Issr is not written, the same as Nothing.
        Return Not String.IsNullOrEmpty(Me.Issr)
    End Function

    ''' <summary>
    ''' Erstellt eine XML-Serialisierung des Objekts.
    ''' </summary>
    ''' <returns>Serialisierungs-String.</returns>
    Public Overridable Function Serialize() As String
        Dim reader As System.IO.StreamReader = Nothing
        Dim stream As System.IO.MemoryStream = Nothing
        Try
            stream = New System.IO.MemoryStream
            Dim settings As New System.Xml.XmlWriterSettings()
            Dim w As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(stream, settings)
            Serializer.Serialize(w, Me)
            ' This rewind is required; without it ReadToEnd returns an empty string.
            stream.Seek(0, SeekOrigin.Begin)
            reader = New System.IO.StreamReader(stream)
            Return reader.ReadToEnd()
        Finally
            If Not reader Is Nothing Then reader.Dispose()
            If Not stream Is Nothing Then stream.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Deserialisiert einen XML-String.
    ''' </summary>
    ''' <param name="input">XML-String zur Deserialisierung.</param>
    ''' <param name="obj">Neue Objektinstanz.</param>
    ''' <param name="exception">Exception für Fehlerfall.</param>
    ''' <returns>Erfolgswert.</returns>
    Public Shared Function Deserialize(input As String, ByRef obj As GenericOrganisationIdentification1, ByRef exception As System.Exception) As Boolean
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
    ''' Deserialisiert einen XML-String.
    ''' </summary>
    ''' <param name="input">XML-String zur Deserialisierung.</param>
    ''' <param name="obj">Neue Objektinstanz.</param>
    ''' <returns>Erfolgswert.</returns>
    Public Shared Function Deserialize(input As String, ByRef obj As GenericOrganisationIdentification1) As Boolean
        Return Deserialize(input, obj, Nothing)
    End Function

    ''' <summary>
    ''' Deserialisiert einen XML-String.
    ''' </summary>
    ''' <param name="input">XML-String zur Deserialisierung.</param>
    ''' <returns>Neue Objektinstanz.</returns>
    Public Shared Function Deserialize(input As String) As GenericOrganisationIdentification1
        Dim rdr As System.IO.StringReader = Nothing
        Try
            rdr = New System.IO.StringReader(input)
            ' The default reader settings reject a DTD, and a Nothing input makes the StringReader
            ' constructor throw.
            Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(rdr)), GenericOrganisationIdentification1)
        Finally
            If Not rdr Is Nothing Then rdr.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Deserialisiert einen XML-Stream.
    ''' </summary>
    ''' <param name="s">XML-Stream zur Deserialisierung.</param>
    ''' <returns>Neue Objektinstanz.</returns>
    Public Shared Function Deserialize(s As System.IO.Stream) As GenericOrganisationIdentification1
        Return CType(Serializer.Deserialize(s), GenericOrganisationIdentification1)
    End Function

    ''' <summary>
    ''' Speichert die Instanz als XML-Serialisierungsdatei.
    ''' </summary>
    ''' <param name="fileName">Zieldateiname.</param>
    ''' <param name="exception">Exception für Fehlerfall.</param>
    ''' <returns>Erfolgswert.</returns>
    Public Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Speichert die Instanz als XML-Serialisierungsdatei.
    ''' </summary>
    ''' <param name="fileName">Zieldateiname.</param>
    Public Overridable Sub SaveToFile(fileName As String)
        Dim writer As System.IO.StreamWriter = Nothing
        Try
            Dim xml As String = Me.Serialize()
            Dim info As FileInfo = New FileInfo(fileName)
            ' This overwrites any existing file; a later failure leaves a partial file.
            writer = info.CreateText()
            writer.WriteLine(xml)
            writer.Close()
        Finally
            If Not writer Is Nothing Then writer.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Liest eine Instanz einer XML-Serialisierungsdatei.
    ''' </summary>
    ''' <param name="fileName">Quelldateiname.</param>
    ''' <param name="obj">Neue Objektinstanz.</param>
    ''' <param name="exception">Exception für Fehlerfall.</param>
    ''' <returns>Erfolgswert.</returns>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As GenericOrganisationIdentification1, ByRef exception As Exception) As Boolean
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

    ''' <summary>
    ''' Liest eine Instanz einer XML-Serialisierungsdatei.
    ''' </summary>
    ''' <param name="fileName">Quelldateiname.</param>
    ''' <param name="obj">Neue Objektinstanz.</param>
    ''' <returns>Erfolgswert.</returns>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As GenericOrganisationIdentification1) As Boolean
        Return LoadFromFile(fileName, obj, Nothing)
    End Function

    ''' <summary>
    ''' Liest eine Instanz einer XML-Serialisierungsdatei.
    ''' </summary>
    ''' <param name="fileName">Quelldateiname.</param>
    ''' <returns>Neue Objektinstanz.</returns>
    Public Shared Function LoadFromFile(fileName As String) As GenericOrganisationIdentification1
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            file.Close()

            Return Deserialize(xmlString)
        Finally
            If Not file Is Nothing Then file.Dispose()
            If Not sr Is Nothing Then sr.Dispose()
        End Try

    End Function
End Class

''' ----------------------------------------------------------------------------------------
''' <summary>
''' GenericIdentification & SchemaName & Choice
''' </summary>
''' ----------------------------------------------------------------------------------------
<Serializable(), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute(Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.008.001.02")> _
Public Class OrganisationIdentificationSchemeName1Choice

    Private mitem As String
    ''' <summary>
    ''' Through the XmlChoiceIdentifier on Item, this value decides whether Item is written as Cd or
    ''' as Prtry. It is filled from the element name when reading and is never written as an element
    ''' itself. ItemChoiceType needs members matching Cd and Prtry, or creating the serializer
    ''' fails. Setting Item without this value writes whichever element the current enum value
    ''' names.
    ''' </summary>
    Private mitemElementName As ItemChoiceType

    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer


    ''' <remarks/>
    <System.Xml.Serialization.XmlElementAttribute("Cd"), _
        System.Xml.Serialization.XmlElementAttribute("Prtry"), _
        System.Xml.Serialization.XmlChoiceIdentifierAttribute("ItemElementName")> _
    Public Property Item() As String
        Get
            Return Me.mitem
        End Get
        Set(value As String)
            ' Setting Item alone does not choose between Cd and Prtry; ItemElementName must be set
            ' as well.
            Me.mitem = Value
        End Set
    End Property

    ''' <remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property ItemElementName() As ItemChoiceType
        Get
            Return Me.mitemElementName
        End Get
        Set(value As ItemChoiceType)
            Me.mitemElementName = Value
        End Set
    End Property

    ''' <summary>
    ''' Holt einen XmlSerializer zu Serialisierung und Deserialisierung.
    ''' </summary>
    ''' <value>Instance eines XmlSerializer.</value>
    ''' <remarks>Der erstellte XmlSerializer wird für die Hierarchie gecached.</remarks>
    Private Shared ReadOnly Property Serializer As System.Xml.Serialization.XmlSerializer
        Get
            If sSerializer Is Nothing Then
                sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(OrganisationIdentificationSchemeName1Choice))
            End If
            Return sSerializer
        End Get
    End Property

    Public Overridable Function ShouldSerializeItem() As Boolean
        ' An empty or Nothing Item is not written, which leaves SchmeNm with no child element.
        Return Not String.IsNullOrEmpty(Me.Item)
    End Function

    ''' <summary>
    ''' Erstellt eine XML-Serialisierung des Objekts.
    ''' </summary>
    ''' <returns>Serialisierungs-String.</returns>
    Public Overridable Function Serialize() As String
        Dim reader As System.IO.StreamReader = Nothing
        Dim stream As System.IO.MemoryStream = Nothing
        Try
            stream = New System.IO.MemoryStream
            Dim settings As New System.Xml.XmlWriterSettings()
            Dim w As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(stream, settings)
            Serializer.Serialize(w, Me)
            ' This rewind is required; without it ReadToEnd returns an empty string.
            stream.Seek(0, SeekOrigin.Begin)
            reader = New System.IO.StreamReader(stream)
            Return reader.ReadToEnd()
        Finally
            If Not reader Is Nothing Then reader.Dispose()
            If Not stream Is Nothing Then stream.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Deserialisiert einen XML-String.
    ''' </summary>
    ''' <param name="input">XML-String zur Deserialisierung.</param>
    ''' <param name="obj">Neue Objektinstanz.</param>
    ''' <param name="exception">Exception für Fehlerfall.</param>
    ''' <returns>Erfolgswert.</returns>
    Public Shared Function Deserialize(input As String, ByRef obj As OrganisationIdentificationSchemeName1Choice, ByRef exception As System.Exception) As Boolean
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
    ''' Deserialisiert einen XML-String.
    ''' </summary>
    ''' <param name="input">XML-String zur Deserialisierung.</param>
    ''' <param name="obj">Neue Objektinstanz.</param>
    ''' <returns>Erfolgswert.</returns>
    Public Shared Function Deserialize(input As String, ByRef obj As OrganisationIdentificationSchemeName1Choice) As Boolean
        Return Deserialize(input, obj, Nothing)
    End Function

    ''' <summary>
    ''' Deserialisiert einen XML-String.
    ''' </summary>
    ''' <param name="input">XML-String zur Deserialisierung.</param>
    ''' <returns>Neue Objektinstanz.</returns>
    Public Shared Function Deserialize(input As String) As OrganisationIdentificationSchemeName1Choice
        Dim rdr As System.IO.StringReader = Nothing
        Try
            rdr = New System.IO.StringReader(input)
            ' When ItemElementName is read back, it reflects whether Cd or Prtry was present in
            ' the input.
            Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(rdr)), OrganisationIdentificationSchemeName1Choice)
        Finally
            If Not rdr Is Nothing Then rdr.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Deserialisiert einen XML-Stream.
    ''' </summary>
    ''' <param name="s">XML-Stream zur Deserialisierung.</param>
    ''' <returns>Neue Objektinstanz.</returns>
    Public Shared Function Deserialize(s As System.IO.Stream) As OrganisationIdentificationSchemeName1Choice
        Return CType(Serializer.Deserialize(s), OrganisationIdentificationSchemeName1Choice)
    End Function

    ''' <summary>
    ''' Speichert die Instanz als XML-Serialisierungsdatei.
    ''' </summary>
    ''' <param name="fileName">Zieldateiname.</param>
    ''' <param name="exception">Exception für Fehlerfall.</param>
    ''' <returns>Erfolgswert.</returns>
    Public Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Speichert die Instanz als XML-Serialisierungsdatei.
    ''' </summary>
    ''' <param name="fileName">Zieldateiname.</param>
    Public Overridable Sub SaveToFile(fileName As String)
        Dim writer As System.IO.StreamWriter = Nothing
        Try
            Dim xml As String = Me.Serialize()
            Dim info As FileInfo = New FileInfo(fileName)
            ' This overwrites any existing file; a later failure leaves a partial file.
            writer = info.CreateText()
            writer.WriteLine(xml)
            writer.Close()
        Finally
            If Not writer Is Nothing Then writer.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Liest eine Instanz einer XML-Serialisierungsdatei.
    ''' </summary>
    ''' <param name="fileName">Quelldateiname.</param>
    ''' <param name="obj">Neue Objektinstanz.</param>
    ''' <param name="exception">Exception für Fehlerfall.</param>
    ''' <returns>Erfolgswert.</returns>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As OrganisationIdentificationSchemeName1Choice, ByRef exception As Exception) As Boolean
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

    ''' <summary>
    ''' Liest eine Instanz einer XML-Serialisierungsdatei.
    ''' </summary>
    ''' <param name="fileName">Quelldateiname.</param>
    ''' <param name="obj">Neue Objektinstanz.</param>
    ''' <returns>Erfolgswert.</returns>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As OrganisationIdentificationSchemeName1Choice) As Boolean
        Return LoadFromFile(fileName, obj, Nothing)
    End Function

    ''' <summary>
    ''' Liest eine Instanz einer XML-Serialisierungsdatei.
    ''' </summary>
    ''' <param name="fileName">Quelldateiname.</param>
    ''' <returns>Neue Objektinstanz.</returns>
    Public Shared Function LoadFromFile(fileName As String) As OrganisationIdentificationSchemeName1Choice
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            file.Close()

            Return Deserialize(xmlString)
        Finally
            If Not file Is Nothing Then file.Dispose()
            If Not sr Is Nothing Then sr.Dispose()
        End Try
    End Function
End Class

''' ----------------------------------------------------------------------------------------
''' <summary>
''' Type of proprietary structured Creditor reference.
'''           Contains Structured Creditor Reference Types.
''' </summary>
''' ----------------------------------------------------------------------------------------
<Serializable(), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute(Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.008.001.02")> _
Public Class CreditorReferenceTypeCodeSEPA

    ' Private variable names
    Private mcd As DocumentType3CodeSEPA

    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer

    '''<remarks/>
    Public Property Cd() As DocumentType3CodeSEPA
        Get
            ' Cd is an enum and has no ShouldSerializeCd, so it is always written. A new instance
            ' writes the enum's default value.
            Return Me.mcd
        End Get
        Set(value As DocumentType3CodeSEPA)
            Me.mcd = Value
        End Set
    End Property

    ''' <summary>
    ''' Holt einen XmlSerializer zu Serialisierung und Deserialisierung.
    ''' </summary>
    ''' <value>Instance eines XmlSerializer.</value>
    ''' <remarks>Der erstellte XmlSerializer wird für die Hierarchie gecached.</remarks>
    Private Shared ReadOnly Property Serializer As System.Xml.Serialization.XmlSerializer
        Get
            If sSerializer Is Nothing Then
                sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CreditorReferenceTypeCodeSEPA))
            End If
            Return sSerializer
        End Get
    End Property

    ''' <summary>
    ''' Erstellt eine XML-Serialisierung des Objekts.
    ''' </summary>
    ''' <returns>Serialisierungs-String.</returns>
    Public Overridable Function Serialize() As String
        Dim reader As System.IO.StreamReader = Nothing
        Dim stream As System.IO.MemoryStream = Nothing
        Try
            stream = New System.IO.MemoryStream
            Dim settings As New System.Xml.XmlWriterSettings()
            Dim w As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(stream, settings)
            Serializer.Serialize(w, Me)
            ' This rewind is required; without it ReadToEnd returns an empty string.
            stream.Seek(0, SeekOrigin.Begin)
            reader = New System.IO.StreamReader(stream)
            Return reader.ReadToEnd()
        Finally
            If Not reader Is Nothing Then reader.Dispose()
            If Not stream Is Nothing Then stream.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Deserialisiert einen XML-String.
    ''' </summary>
    ''' <param name="input">XML-String zur Deserialisierung.</param>
    ''' <param name="obj">Neue Objektinstanz.</param>
    ''' <param name="exception">Exception für Fehlerfall.</param>
    ''' <returns>Erfolgswert.</returns>
    Public Shared Function Deserialize(input As String, ByRef obj As CreditorReferenceTypeCodeSEPA, ByRef exception As System.Exception) As Boolean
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
    ''' Deserialisiert einen XML-String.
    ''' </summary>
    ''' <param name="input">XML-String zur Deserialisierung.</param>
    ''' <param name="obj">Neue Objektinstanz.</param>
    ''' <returns>Erfolgswert.</returns>
    Public Shared Function Deserialize(input As String, ByRef obj As CreditorReferenceTypeCodeSEPA) As Boolean
        Return Deserialize(input, obj, Nothing)
    End Function

    ''' <summary>
    ''' Deserialisiert einen XML-String.
    ''' </summary>
    ''' <param name="input">XML-String zur Deserialisierung.</param>
    ''' <returns>Neue Objektinstanz.</returns>
    Public Shared Function Deserialize(input As String) As CreditorReferenceTypeCodeSEPA
        Dim rdr As System.IO.StringReader = Nothing
        Try
            rdr = New System.IO.StringReader(input)
            ' The default reader settings reject a DTD, and a Nothing input makes the StringReader
            ' constructor throw.
            Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(rdr)), CreditorReferenceTypeCodeSEPA)
        Finally
            If Not rdr Is Nothing Then rdr.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Deserialisiert einen XML-Stream.
    ''' </summary>
    ''' <param name="s">XML-Stream zur Deserialisierung.</param>
    ''' <returns>Neue Objektinstanz.</returns>
    Public Shared Function Deserialize(s As System.IO.Stream) As CreditorReferenceTypeCodeSEPA
        Return CType(Serializer.Deserialize(s), CreditorReferenceTypeCodeSEPA)
    End Function

    ''' <summary>
    ''' Speichert die Instanz als XML-Serialisierungsdatei.
    ''' </summary>
    ''' <param name="fileName">Zieldateiname.</param>
    ''' <param name="exception">Exception für Fehlerfall.</param>
    ''' <returns>Erfolgswert.</returns>
    Public Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Speichert die Instanz als XML-Serialisierungsdatei.
    ''' </summary>
    ''' <param name="fileName">Zieldateiname.</param>
    Public Overridable Sub SaveToFile(fileName As String)
        Dim writer As System.IO.StreamWriter = Nothing
        Try
            Dim xml As String = Me.Serialize()
            Dim info As FileInfo = New FileInfo(fileName)
            ' This overwrites any existing file; a later failure leaves a partial file.
            writer = info.CreateText()
            writer.WriteLine(xml)
            writer.Close()
        Finally
            If Not writer Is Nothing Then writer.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Liest eine Instanz einer XML-Serialisierungsdatei.
    ''' </summary>
    ''' <param name="fileName">Quelldateiname.</param>
    ''' <param name="obj">Neue Objektinstanz.</param>
    ''' <param name="exception">Exception für Fehlerfall.</param>
    ''' <returns>Erfolgswert.</returns>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As CreditorReferenceTypeCodeSEPA, ByRef exception As Exception) As Boolean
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

    ''' <summary>
    ''' Liest eine Instanz einer XML-Serialisierungsdatei.
    ''' </summary>
    ''' <param name="fileName">Quelldateiname.</param>
    ''' <param name="obj">Neue Objektinstanz.</param>
    ''' <returns>Erfolgswert.</returns>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As CreditorReferenceTypeCodeSEPA) As Boolean
        Return LoadFromFile(fileName, obj, Nothing)
    End Function

    ''' <summary>
    ''' Liest eine Instanz einer XML-Serialisierungsdatei.
    ''' </summary>
    ''' <param name="fileName">Quelldateiname.</param>
    ''' <returns>Neue Objektinstanz.</returns>
    Public Shared Function LoadFromFile(fileName As String) As CreditorReferenceTypeCodeSEPA
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            ' The file is released before parsing starts.
            file.Close()

            Return Deserialize(xmlString)
        Finally
            If Not file Is Nothing Then file.Dispose()
            If Not sr Is Nothing Then sr.Dispose()
        End Try
    End Function

End Class

End Namespace
