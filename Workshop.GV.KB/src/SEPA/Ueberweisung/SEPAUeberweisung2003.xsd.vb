' Holds XML-serializable data classes for parts of an ISO 20022 credit transfer initiation
' message: a party identification choice, an organisation identification choice, a generic
' organisation identifier with its scheme name, and a creditor reference type. The classes nest
' through typed properties. PartySEPAChoice can hold an OrganisationIdentificationSEPAChoice,
' which can hold a GenericOrganisationIdentification1, which owns an
' OrganisationIdentificationSchemeName1Choice, while CreditorReferenceTypeSEPA owns a
' CreditorReferenceTypeCodeSEPA. Every class repeats the same round trip: a lazily built shared
' XmlSerializer turns an instance into an XML string, the string goes to or comes from a file, and
' strings or streams become instances again. Boolean overloads wrap the throwing ones, and
' ShouldSerialize methods and choice attributes decide which elements appear.
Option Strict Off
Option Explicit On


Namespace SEPA.Ueberweisung
  ''' <summary>
  ''' Holds one party identification whose XML element name follows the runtime type of Item. The
  ''' class adds no rules of its own beyond that choice and the shared serialization helpers.
  ''' </summary>
  <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),
      System.SerializableAttribute(),
      System.Diagnostics.DebuggerStepThroughAttribute(),
      System.ComponentModel.DesignerCategoryAttribute("code"),
      System.Xml.Serialization.XmlTypeAttribute(Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")>
  Public Class PartySEPAChoice

    ''' <summary>
    ''' Typed as Object because it must hold either of two unrelated classes. Nothing means no
    ''' identification has been set, and then neither element is written.
    ''' </summary>
    Private mitem As Object

    ''' <summary>
    ''' The serializer maps type to element name in both directions. An
    ''' OrganisationIdentificationSEPAChoice is written as OrgId and a
    ''' PersonIdentificationSEPA1Choice as PrvtId. On reading, the element name picks which type is
    ''' created.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("OrgId", GetType(OrganisationIdentificationSEPAChoice)),
       System.Xml.Serialization.XmlElementAttribute("PrvtId", GetType(PersonIdentificationSEPA1Choice))>
    Public Property Item() As Object
      Get
        Return Me.mitem
      End Get
      Set(ByVal value As Object)
        ' No type check happens here; the value is only checked against the two listed types when
        ' the serializer meets it.
        Me.mitem = value
      End Set
    End Property

    ''' <summary>
    ''' Shared by every instance of this class and built on first access to Serializer, so the
    ''' serializer is constructed once per type and reused afterwards.
    ''' </summary>
    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
    Private Shared ReadOnly Property Serializer As System.Xml.Serialization.XmlSerializer
      Get
        ' The first Serialize, Deserialize or LoadFromFile call creates the serializer; later
        ' calls take the cached one.
        If sSerializer Is Nothing Then
          sSerializer = (New System.Xml.Serialization.XmlSerializerFactory).CreateSerializer(GetType(PartySEPAChoice))
        End If
        Return sSerializer
      End Get
    End Property

#Region "XML Serialization"
    ''' <summary>
    ''' Produces the whole object as one XML document string. The serializer writes through an
    ''' XmlWriter with default settings into an in-memory stream, so the text carries an XML
    ''' declaration and no indentation. The bytes are then read back as text.
    ''' </summary>
    Public Overridable Function Serialize() As String
      Dim r As System.IO.StreamReader = Nothing
      Dim m As System.IO.MemoryStream = Nothing
      Try
        m = New System.IO.MemoryStream()
        Dim xWSettings As New System.Xml.XmlWriterSettings()
        Dim xWriter As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(m, xWSettings)
        Serializer.Serialize(xWriter, Me)
        ' Rewinds to position 0. Without this the reader would start after the last written byte,
        ' and ReadToEnd would return an empty string.
        m.Seek(0, System.IO.SeekOrigin.Begin)
        r = New System.IO.StreamReader(m)
        Return r.ReadToEnd()
      Finally
        ' Disposing the reader also closes the memory stream, and disposing m afterwards is
        ' harmless because a second Dispose on a stream does nothing.
        If Not r Is Nothing Then r.Dispose()
        If Not m Is Nothing Then m.Dispose()
      End Try
    End Function 'Serialize

    ''' <summary>
    ''' Non-throwing form. obj and exception are cleared first, so a failure leaves obj as Nothing
    ''' with the caught exception set, and a success leaves exception as Nothing.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As PartySEPAChoice, ByRef exception As System.Exception) As Boolean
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
    ''' Same as the three-argument form, but the exception is discarded, leaving only the True/False
    ''' result and obj.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As PartySEPAChoice) As Boolean
      Dim exception As System.Exception = Nothing
      Return Deserialize(input, obj, exception)
    End Function
    ''' <summary>
    ''' Throwing form that the other overloads call. A Nothing input already fails in the
    ''' StringReader constructor. Malformed XML, or a root element that does not match this type,
    ''' makes the serializer throw InvalidOperationException.
    ''' </summary>
    Public Shared Function Deserialize(input As String) As PartySEPAChoice
      Dim sr As System.IO.StringReader = Nothing
      Try
        sr = New System.IO.StringReader(input)
        ' DirectCast matches because the cached serializer was created for exactly this type.
        Return DirectCast(Serializer.Deserialize(System.Xml.XmlReader.Create(sr)), PartySEPAChoice)
      Finally
        If Not sr Is Nothing Then sr.Dispose()
      End Try
    End Function

    ''' <summary>
    ''' Reads from the caller's stream at its current position and does not close it, so disposing
    ''' the stream stays the caller's job.
    ''' </summary>
    Public Shared Function Deserialize(s As System.IO.Stream) As PartySEPAChoice
      Return (DirectCast(Serializer.Deserialize(s), PartySEPAChoice))
    End Function

    ''' <summary>
    ''' Boolean wrapper around SaveToFile. Any exception from serializing, opening or writing the
    ''' file comes back through exception instead of being thrown.
    ''' </summary>
    Public Overridable Function SaveToFile(fileName As String, ByRef exception As System.Exception) As Boolean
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
    ''' Serializes before opening the file, so a serialization error leaves an existing file
    ''' untouched. Otherwise the file is created or overwritten, and the XML is written followed by
    ''' a line break.
    ''' </summary>
    Public Overridable Sub SaveToFile(fileName As String)
      Dim streamWriter As System.IO.StreamWriter = Nothing
      Try
        Dim xmlString As String = Serialize()
        Dim xmlFile As New System.IO.FileInfo(fileName)
        ' FileInfo.CreateText opens the file as UTF-8 text and truncates any earlier content.
        streamWriter = xmlFile.CreateText()
        streamWriter.WriteLine(xmlString)
        ' Close flushes the text to the file. The Dispose in Finally covers the case where
        ' WriteLine threw before Close was reached.
        streamWriter.Close()
      Finally
        If Not streamWriter Is Nothing Then streamWriter.Dispose()
      End Try
    End Sub

    ''' <summary>
    ''' Non-throwing load. Outputs are reset first, so a missing or unreadable file yields False,
    ''' obj as Nothing, and the exception.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As PartySEPAChoice, ByRef exception As System.Exception) As Boolean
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
    ''' <summary>
    ''' Discards the exception and keeps only the success flag and obj.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As PartySEPAChoice) As Boolean
      Dim exception As System.Exception = Nothing
      Return LoadFromFile(fileName, obj, exception)
    End Function
    ''' <summary>
    ''' Reads the whole file into a string and closes it, then parses the string through
    ''' Deserialize(String). A missing file throws from the FileStream constructor because
    ''' FileMode.Open never creates one.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String) As PartySEPAChoice
      Dim file As System.IO.FileStream = Nothing
      Dim sr As System.IO.StreamReader = Nothing
      Try
        file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
        sr = New System.IO.StreamReader(file)
        Dim xmlString As String = sr.ReadToEnd()
        ' The reader and file are closed before parsing so the handle is released early. The
        ' Finally block disposes them again if reading threw first.
        sr.Close()
        file.Close()
        Return Deserialize(xmlString)
      Finally
        If Not Nothing Is file Then
          file.Dispose()
        End If
        If Not Nothing Is sr Then
          sr.Dispose()
        End If
      End Try
    End Function

#End Region

  End Class

  ''' <summary>
  ''' Same single-item choice pattern as PartySEPAChoice, one level down. Item is either a plain
  ''' String written as BICOrBEI or a GenericOrganisationIdentification1 written as Othr.
  ''' </summary>
  <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"), _
   System.SerializableAttribute(), _
   System.Diagnostics.DebuggerStepThroughAttribute(), _
   System.ComponentModel.DesignerCategoryAttribute("code"), _
   System.Xml.Serialization.XmlTypeAttribute(Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")> _
  Public Class OrganisationIdentificationSEPAChoice

    ''' <summary>
    ''' Setting a String selects BICOrBEI on output, setting a GenericOrganisationIdentification1
    ''' selects Othr, and Nothing writes neither element.
    ''' </summary>
    Private mitem As Object

    ''' <summary>
    ''' The two listed types must stay distinct, because the runtime type alone decides the element.
    ''' Two String alternatives would need a choice selector, as
    ''' OrganisationIdentificationSchemeName1Choice uses.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("BICOrBEI", GetType(String)), _
    System.Xml.Serialization.XmlElementAttribute("Othr", GetType(GenericOrganisationIdentification1))> _
    Public Property Item() As Object
      Get
        Return Me.mitem
      End Get
      Set(ByVal value As Object)
        Me.mitem = value
      End Set
    End Property

    ''' <summary>
    ''' Each class keeps its own cached serializer built for its own root type, so this one never
    ''' serves the other classes in the file.
    ''' </summary>
    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
    Private Shared ReadOnly Property Serializer As System.Xml.Serialization.XmlSerializer
      Get
        If sSerializer Is Nothing Then
          sSerializer = (New System.Xml.Serialization.XmlSerializerFactory).CreateSerializer(GetType(OrganisationIdentificationSEPAChoice))
        End If
        Return sSerializer
      End Get
    End Property

#Region "XML Serialization"
    ''' <summary>
    ''' Same string shape as the other Serialize methods, with this class's element as the document
    ''' root.
    ''' </summary>
    Public Overridable Function Serialize() As String
      Dim r As System.IO.StreamReader = Nothing
      Dim m As System.IO.MemoryStream = Nothing
      Try
        m = New System.IO.MemoryStream()
        Dim xWSettings As New System.Xml.XmlWriterSettings()
        Dim xWriter As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(m, xWSettings)
        Serializer.Serialize(xWriter, Me)
        ' The stream must be rewound before reading, or ReadToEnd returns nothing.
        m.Seek(0, System.IO.SeekOrigin.Begin)
        r = New System.IO.StreamReader(m)
        Return r.ReadToEnd()
      Finally
        If Not r Is Nothing Then r.Dispose()
        If Not m Is Nothing Then m.Dispose()
      End Try
    End Function 'Serialize

    ''' <summary>
    ''' Clears obj and exception before trying, so failure leaves obj as Nothing and success leaves
    ''' exception as Nothing.
    ''' </summary>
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
    Public Shared Function Deserialize(input As String, ByRef obj As OrganisationIdentificationSEPAChoice) As Boolean
      Dim exception As System.Exception = Nothing
      Return Deserialize(input, obj, exception)
    End Function
    ''' <summary>
    ''' A Nothing input fails in the StringReader constructor, and XML whose root does not match
    ''' this type fails in the serializer.
    ''' </summary>
    Public Shared Function Deserialize(input As String) As OrganisationIdentificationSEPAChoice
      Dim sr As System.IO.StringReader = Nothing
      Try
        sr = New System.IO.StringReader(input)
        Return DirectCast(Serializer.Deserialize(System.Xml.XmlReader.Create(sr)), OrganisationIdentificationSEPAChoice)
      Finally
        If Not sr Is Nothing Then sr.Dispose()
      End Try
    End Function

    ''' <summary>
    ''' The caller owns the stream; it is neither rewound nor closed here.
    ''' </summary>
    Public Shared Function Deserialize(s As System.IO.Stream) As OrganisationIdentificationSEPAChoice
      Return (DirectCast(Serializer.Deserialize(s), OrganisationIdentificationSEPAChoice))
    End Function

    Public Overridable Function SaveToFile(fileName As String, ByRef exception As System.Exception) As Boolean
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
    ''' The file is only opened after Serialize succeeds, so an error there never truncates an
    ''' existing file.
    ''' </summary>
    Public Overridable Sub SaveToFile(fileName As String)
      Dim streamWriter As System.IO.StreamWriter = Nothing
      Try
        Dim xmlString As String = Serialize()
        Dim xmlFile As New System.IO.FileInfo(fileName)
        streamWriter = xmlFile.CreateText()
        streamWriter.WriteLine(xmlString)
        streamWriter.Close()
      Finally
        If Not streamWriter Is Nothing Then streamWriter.Dispose()
      End Try
    End Sub

    ''' <summary>
    ''' Returns False with the caught exception instead of throwing when the file is missing or its
    ''' XML does not parse.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As OrganisationIdentificationSEPAChoice, ByRef exception As System.Exception) As Boolean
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
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As OrganisationIdentificationSEPAChoice) As Boolean
      Dim exception As System.Exception = Nothing
      Return LoadFromFile(fileName, obj, exception)
    End Function
    ''' <summary>
    ''' Reads the file fully into a string before parsing, then delegates to Deserialize(String).
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String) As OrganisationIdentificationSEPAChoice
      Dim file As System.IO.FileStream = Nothing
      Dim sr As System.IO.StreamReader = Nothing
      Try
        file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
        sr = New System.IO.StreamReader(file)
        Dim xmlString As String = sr.ReadToEnd()
        sr.Close()
        file.Close()
        Return Deserialize(xmlString)
      Finally
        If Not Nothing Is file Then
          file.Dispose()
        End If
        If Not Nothing Is sr Then
          sr.Dispose()
        End If
      End Try
    End Function

#End Region

  End Class

  ''' <summary>
  ''' Holds an identifier text with an optional scheme name and an optional issuer. Each of the
  ''' three members is left out of the XML when its ShouldSerialize method returns False.
  ''' </summary>
  <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"),
      System.SerializableAttribute(),
      System.Diagnostics.DebuggerStepThroughAttribute(),
      System.ComponentModel.DesignerCategoryAttribute("code"),
      System.Xml.Serialization.XmlTypeAttribute(Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")>
  Public Class GenericOrganisationIdentification1

    ''' <summary>
    ''' Identifier text. Nothing or empty means no Id element is written.
    ''' </summary>
    Private mid As String

    ''' <summary>
    ''' Created on demand by the SchmeNm getter, so it can become non-Nothing just by being read.
    ''' </summary>
    Private mschmeNm As OrganisationIdentificationSchemeName1Choice

    ''' <summary>
    ''' Issuer text. Nothing or empty means no Issr element is written.
    ''' </summary>
    Private missr As String

    Public Property Id() As String
      Get
        Return Me.mid
      End Get
      Set(ByVal value As String)
        Me.mid = value
      End Set
    End Property

    ''' <summary>
    ''' The getter never returns Nothing, because it creates an empty scheme name on first read so
    ''' callers can set SchmeNm.Item directly. Reading it on an instance that had none makes
    ''' ShouldSerializeSchmeNm return True from then on.
    ''' </summary>
    Public Property SchmeNm() As OrganisationIdentificationSchemeName1Choice
      Get
        If (Me.mschmeNm Is Nothing) Then
          Me.mschmeNm = New OrganisationIdentificationSchemeName1Choice
        End If
        Return Me.mschmeNm
      End Get
      Set(ByVal value As OrganisationIdentificationSchemeName1Choice)
        Me.mschmeNm = value
      End Set
    End Property

    Public Property Issr() As String
      Get
        Return Me.missr
      End Get
      Set(ByVal value As String)
        Me.missr = value
      End Set
    End Property

    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
    Private Shared ReadOnly Property Serializer As System.Xml.Serialization.XmlSerializer
      Get
        If sSerializer Is Nothing Then
          sSerializer = (New System.Xml.Serialization.XmlSerializerFactory).CreateSerializer(GetType(GenericOrganisationIdentification1))
        End If
        Return sSerializer
      End Get
    End Property

    ''' <summary>
    ''' Checks the field rather than the property, so the check does not itself trigger the lazy
    ''' creation in the SchmeNm getter.
    ''' </summary>
    Public Overridable Function ShouldSerializeSchmeNm() As Boolean
      Return Not (Object.Equals(Me.mschmeNm, Nothing))
    End Function

    ''' <summary>
    ''' An Id that is Nothing or empty is omitted entirely rather than written as an empty element.
    ''' </summary>
    Public Overridable Function ShouldSerializeId() As Boolean
      Return Not (String.IsNullOrEmpty(Me.Id))
    End Function

    ''' <summary>
    ''' Same rule for Issr: it is written only when it holds at least one character.
    ''' </summary>
    Public Overridable Function ShouldSerializeIssr() As Boolean
      Return Not (String.IsNullOrEmpty(Me.Issr))
    End Function

#Region "XML Serialization"
    ''' <summary>
    ''' Serializes through the same in-memory stream round trip as the other classes. The
    ''' ShouldSerialize methods above decide which child elements appear.
    ''' </summary>
    Public Overridable Function Serialize() As String
      Dim r As System.IO.StreamReader = Nothing
      Dim m As System.IO.MemoryStream = Nothing
      Try
        m = New System.IO.MemoryStream()
        Dim xWSettings As New System.Xml.XmlWriterSettings()
        Dim xWriter As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(m, xWSettings)
        Serializer.Serialize(xWriter, Me)
        ' Rewinding lets the reader see every byte the writer produced.
        m.Seek(0, System.IO.SeekOrigin.Begin)
        r = New System.IO.StreamReader(m)
        Return r.ReadToEnd()
      Finally
        If Not r Is Nothing Then r.Dispose()
        If Not m Is Nothing Then m.Dispose()
      End Try
    End Function 'Serialize

    ''' <summary>
    ''' Both outputs are reset before the attempt, and the exception is returned instead of thrown.
    ''' </summary>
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
    Public Shared Function Deserialize(input As String, ByRef obj As GenericOrganisationIdentification1) As Boolean
      Dim exception As System.Exception = Nothing
      Return Deserialize(input, obj, exception)
    End Function
    ''' <summary>
    ''' The parser raises InvalidOperationException when the root element or namespace does not
    ''' match this type.
    ''' </summary>
    Public Shared Function Deserialize(input As String) As GenericOrganisationIdentification1
      Dim sr As System.IO.StringReader = Nothing
      Try
        sr = New System.IO.StringReader(input)
        Return DirectCast(Serializer.Deserialize(System.Xml.XmlReader.Create(sr)), GenericOrganisationIdentification1)
      Finally
        If Not sr Is Nothing Then sr.Dispose()
      End Try
    End Function

    ''' <summary>
    ''' Parses from the stream's current position and leaves the stream open for the caller.
    ''' </summary>
    Public Shared Function Deserialize(s As System.IO.Stream) As GenericOrganisationIdentification1
      Return (DirectCast(Serializer.Deserialize(s), GenericOrganisationIdentification1))
    End Function

    Public Overridable Function SaveToFile(fileName As String, ByRef exception As System.Exception) As Boolean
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
    ''' Serialize runs before the file is opened, so only a successfully built string ever replaces
    ''' the file's content.
    ''' </summary>
    Public Overridable Sub SaveToFile(fileName As String)
      Dim streamWriter As System.IO.StreamWriter = Nothing
      Try
        Dim xmlString As String = Serialize()
        Dim xmlFile As New System.IO.FileInfo(fileName)
        streamWriter = xmlFile.CreateText()
        streamWriter.WriteLine(xmlString)
        streamWriter.Close()
      Finally
        If Not streamWriter Is Nothing Then streamWriter.Dispose()
      End Try
    End Sub

    ''' <summary>
    ''' Returns False with the exception set when opening, reading or parsing fails, and obj then
    ''' stays Nothing.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As GenericOrganisationIdentification1, ByRef exception As System.Exception) As Boolean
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
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As GenericOrganisationIdentification1) As Boolean
      Dim exception As System.Exception = Nothing
      Return LoadFromFile(fileName, obj, exception)
    End Function
    ''' <summary>
    ''' Loads the whole file text first, then parses it with Deserialize(String).
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String) As GenericOrganisationIdentification1
      Dim file As System.IO.FileStream = Nothing
      Dim sr As System.IO.StreamReader = Nothing
      Try
        file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
        sr = New System.IO.StreamReader(file)
        Dim xmlString As String = sr.ReadToEnd()
        sr.Close()
        file.Close()
        Return Deserialize(xmlString)
      Finally
        If Not Nothing Is file Then
          file.Dispose()
        End If
        If Not Nothing Is sr Then
          sr.Dispose()
        End If
      End Try
    End Function

#End Region

  End Class

  ''' <summary>
  ''' Both alternatives, Cd and Prtry, carry a plain String, so the runtime type cannot tell them
  ''' apart. The separate ItemElementName value names the element: the serializer reads it when
  ''' writing and sets it when reading.
  ''' </summary>
  <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"), _
   System.SerializableAttribute(), _
   System.Diagnostics.DebuggerStepThroughAttribute(), _
   System.ComponentModel.DesignerCategoryAttribute("code"), _
   System.Xml.Serialization.XmlTypeAttribute(Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")> _
  Public Class OrganisationIdentificationSchemeName1Choice

    ''' <summary>
    ''' The code or proprietary text itself. Which one it is depends only on mitemElementName.
    ''' </summary>
    Private mitem As String

    ''' <summary>
    ''' Selector for Item's element name. It is not written to XML on its own.
    ''' </summary>
    Private mitemElementName As ItemChoiceType

    ''' <summary>
    ''' XmlChoiceIdentifier points the serializer at ItemElementName. Set ItemElementName to the
    ''' matching ItemChoiceType value before serializing, or Item is written under whatever element
    ''' the current value names.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Cd"), _
    System.Xml.Serialization.XmlElementAttribute("Prtry"), _
    System.Xml.Serialization.XmlChoiceIdentifierAttribute("ItemElementName")> _
    Public Property Item() As String
      Get
        Return Me.mitem
      End Get
      Set(ByVal value As String)
        Me.mitem = value
      End Set
    End Property

    ''' <summary>
    ''' XmlIgnore keeps the selector out of the XML; it only steers which element name Item gets.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property ItemElementName() As ItemChoiceType
      Get
        Return Me.mitemElementName
      End Get
      Set(ByVal value As ItemChoiceType)
        Me.mitemElementName = value
      End Set
    End Property

    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
    Private Shared ReadOnly Property Serializer As System.Xml.Serialization.XmlSerializer
      Get
        If sSerializer Is Nothing Then
          sSerializer = (New System.Xml.Serialization.XmlSerializerFactory).CreateSerializer(GetType(OrganisationIdentificationSchemeName1Choice))
        End If
        Return sSerializer
      End Get
    End Property

    ''' <summary>
    ''' When Item is Nothing or empty, neither Cd nor Prtry is written, and ItemElementName has no
    ''' effect on the output.
    ''' </summary>
    Public Overridable Function ShouldSerializeItem() As Boolean
      Return Not (String.IsNullOrEmpty(Me.Item))
    End Function

#Region "XML Serialization"
    ''' <summary>
    ''' Output shows Item under the element chosen by ItemElementName, or no child at all when
    ''' ShouldSerializeItem returns False.
    ''' </summary>
    Public Overridable Function Serialize() As String
      Dim r As System.IO.StreamReader = Nothing
      Dim m As System.IO.MemoryStream = Nothing
      Try
        m = New System.IO.MemoryStream()
        Dim xWSettings As New System.Xml.XmlWriterSettings()
        Dim xWriter As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(m, xWSettings)
        Serializer.Serialize(xWriter, Me)
        m.Seek(0, System.IO.SeekOrigin.Begin)
        r = New System.IO.StreamReader(m)
        Return r.ReadToEnd()
      Finally
        If Not r Is Nothing Then r.Dispose()
        If Not m Is Nothing Then m.Dispose()
      End Try
    End Function 'Serialize

    ''' <summary>
    ''' After a successful parse, ItemElementName on obj tells whether the text came from Cd or
    ''' Prtry.
    ''' </summary>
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
    Public Shared Function Deserialize(input As String, ByRef obj As OrganisationIdentificationSchemeName1Choice) As Boolean
      Dim exception As System.Exception = Nothing
      Return Deserialize(input, obj, exception)
    End Function
    ''' <summary>
    ''' The serializer fills Item and ItemElementName together from whichever of the two elements it
    ''' finds.
    ''' </summary>
    Public Shared Function Deserialize(input As String) As OrganisationIdentificationSchemeName1Choice
      Dim sr As System.IO.StringReader = Nothing
      Try
        sr = New System.IO.StringReader(input)
        Return DirectCast(Serializer.Deserialize(System.Xml.XmlReader.Create(sr)), OrganisationIdentificationSchemeName1Choice)
      Finally
        If Not sr Is Nothing Then sr.Dispose()
      End Try
    End Function

    Public Shared Function Deserialize(s As System.IO.Stream) As OrganisationIdentificationSchemeName1Choice
      Return (DirectCast(Serializer.Deserialize(s), OrganisationIdentificationSchemeName1Choice))
    End Function

    Public Overridable Function SaveToFile(fileName As String, ByRef exception As System.Exception) As Boolean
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
    ''' Writes the serialized string plus a line break, replacing any earlier file content.
    ''' </summary>
    Public Overridable Sub SaveToFile(fileName As String)
      Dim streamWriter As System.IO.StreamWriter = Nothing
      Try
        Dim xmlString As String = Serialize()
        Dim xmlFile As New System.IO.FileInfo(fileName)
        streamWriter = xmlFile.CreateText()
        streamWriter.WriteLine(xmlString)
        streamWriter.Close()
      Finally
        If Not streamWriter Is Nothing Then streamWriter.Dispose()
      End Try
    End Sub

    ''' <summary>
    ''' Failure to open or parse returns False with obj as Nothing and the exception set.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As OrganisationIdentificationSchemeName1Choice, ByRef exception As System.Exception) As Boolean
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
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As OrganisationIdentificationSchemeName1Choice) As Boolean
      Dim exception As System.Exception = Nothing
      Return LoadFromFile(fileName, obj, exception)
    End Function
    ''' <summary>
    ''' Reads the whole file into memory, then parses it with Deserialize(String).
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String) As OrganisationIdentificationSchemeName1Choice
      Dim file As System.IO.FileStream = Nothing
      Dim sr As System.IO.StreamReader = Nothing
      Try
        file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
        sr = New System.IO.StreamReader(file)
        Dim xmlString As String = sr.ReadToEnd()
        sr.Close()
        file.Close()
        Return Deserialize(xmlString)
      Finally
        If Not Nothing Is file Then
          file.Dispose()
        End If
        If Not Nothing Is sr Then
          sr.Dispose()
        End If
      End Try
    End Function

#End Region

  End Class

  ''' <summary>
  ''' Wraps a single Cd value of type DocumentType3CodeSEPA. Unlike the optional members of the
  ''' other classes, Cd has no ShouldSerialize method guarding it.
  ''' </summary>
  <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"), _
   System.SerializableAttribute(), _
   System.Diagnostics.DebuggerStepThroughAttribute(), _
   System.ComponentModel.DesignerCategoryAttribute("code"), _
   System.Xml.Serialization.XmlTypeAttribute(Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")> _
  Public Class CreditorReferenceTypeCodeSEPA

    ''' <summary>
    ''' Backing store for Cd; no default is assigned here.
    ''' </summary>
    Private mcd As DocumentType3CodeSEPA

    Public Property Cd() As DocumentType3CodeSEPA
      Get
        Return Me.mcd
      End Get
      Set(ByVal value As DocumentType3CodeSEPA)
        Me.mcd = value
      End Set
    End Property

    ''' <summary>
    ''' Separate cache built for this class's root type on first use.
    ''' </summary>
    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
    Private Shared ReadOnly Property Serializer As System.Xml.Serialization.XmlSerializer
      Get
        If sSerializer Is Nothing Then
          sSerializer = (New System.Xml.Serialization.XmlSerializerFactory).CreateSerializer(GetType(CreditorReferenceTypeCodeSEPA))
        End If
        Return sSerializer
      End Get
    End Property

#Region "XML Serialization"
    ''' <summary>
    ''' Same serialization round trip as the other classes, with this class as the document root.
    ''' </summary>
    Public Overridable Function Serialize() As String
      Dim r As System.IO.StreamReader = Nothing
      Dim m As System.IO.MemoryStream = Nothing
      Try
        m = New System.IO.MemoryStream()
        Dim xWSettings As New System.Xml.XmlWriterSettings()
        Dim xWriter As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(m, xWSettings)
        Serializer.Serialize(xWriter, Me)
        m.Seek(0, System.IO.SeekOrigin.Begin)
        r = New System.IO.StreamReader(m)
        Return r.ReadToEnd()
      Finally
        If Not r Is Nothing Then r.Dispose()
        If Not m Is Nothing Then m.Dispose()
      End Try
    End Function 'Serialize

    ''' <summary>
    ''' Resets obj and exception, then returns False with the exception instead of throwing when
    ''' parsing fails.
    ''' </summary>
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
    Public Shared Function Deserialize(input As String, ByRef obj As CreditorReferenceTypeCodeSEPA) As Boolean
      Dim exception As System.Exception = Nothing
      Return Deserialize(input, obj, exception)
    End Function
    ''' <summary>
    ''' XML whose root is not this type makes the serializer throw InvalidOperationException.
    ''' </summary>
    Public Shared Function Deserialize(input As String) As CreditorReferenceTypeCodeSEPA
      Dim sr As System.IO.StringReader = Nothing
      Try
        sr = New System.IO.StringReader(input)
        Return DirectCast(Serializer.Deserialize(System.Xml.XmlReader.Create(sr)), CreditorReferenceTypeCodeSEPA)
      Finally
        If Not sr Is Nothing Then sr.Dispose()
      End Try
    End Function

    Public Shared Function Deserialize(s As System.IO.Stream) As CreditorReferenceTypeCodeSEPA
      Return (DirectCast(Serializer.Deserialize(s), CreditorReferenceTypeCodeSEPA))
    End Function

    Public Overridable Function SaveToFile(fileName As String, ByRef exception As System.Exception) As Boolean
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
    ''' The string is built before the file is opened, so a serialization error does not touch an
    ''' existing file.
    ''' </summary>
    Public Overridable Sub SaveToFile(fileName As String)
      Dim streamWriter As System.IO.StreamWriter = Nothing
      Try
        Dim xmlString As String = Serialize()
        Dim xmlFile As New System.IO.FileInfo(fileName)
        streamWriter = xmlFile.CreateText()
        streamWriter.WriteLine(xmlString)
        streamWriter.Close()
      Finally
        If Not streamWriter Is Nothing Then streamWriter.Dispose()
      End Try
    End Sub

    ''' <summary>
    ''' Returns False with the exception set if the file is missing, unreadable or holds XML for
    ''' another type.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As CreditorReferenceTypeCodeSEPA, ByRef exception As System.Exception) As Boolean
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
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As CreditorReferenceTypeCodeSEPA) As Boolean
      Dim exception As System.Exception = Nothing
      Return LoadFromFile(fileName, obj, exception)
    End Function
    ''' <summary>
    ''' Reads the file fully, closes it, and only then parses the text.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String) As CreditorReferenceTypeCodeSEPA
      Dim file As System.IO.FileStream = Nothing
      Dim sr As System.IO.StreamReader = Nothing
      Try
        file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
        sr = New System.IO.StreamReader(file)
        Dim xmlString As String = sr.ReadToEnd()
        sr.Close()
        file.Close()
        Return Deserialize(xmlString)
      Finally
        If Not Nothing Is file Then
          file.Dispose()
        End If
        If Not Nothing Is sr Then
          sr.Dispose()
        End If
      End Try
    End Function

#End Region

  End Class

  ''' <summary>
  ''' Pairs a code holder with an optional issuer text. Its CdOrPrtry getter creates the holder on
  ''' demand, like SchmeNm in GenericOrganisationIdentification1.
  ''' </summary>
  <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3190.0"), _
   System.SerializableAttribute(), _
   System.Diagnostics.DebuggerStepThroughAttribute(), _
   System.ComponentModel.DesignerCategoryAttribute("code"), _
   System.Xml.Serialization.XmlTypeAttribute(Namespace:="urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")> _
  Public Class CreditorReferenceTypeSEPA

    ''' <summary>
    ''' Created lazily by the CdOrPrtry getter, so reading the property makes it non-Nothing.
    ''' </summary>
    Private mcdOrPrtry As CreditorReferenceTypeCodeSEPA

    Private missr As String

    ''' <summary>
    ''' Never returns Nothing, because the first read creates an empty
    ''' CreditorReferenceTypeCodeSEPA. From then on ShouldSerializeCdOrPrtry returns True and a
    ''' CdOrPrtry element is written.
    ''' </summary>
    Public Property CdOrPrtry() As CreditorReferenceTypeCodeSEPA
      Get
        If (Me.mcdOrPrtry Is Nothing) Then
          Me.mcdOrPrtry = New CreditorReferenceTypeCodeSEPA
        End If
        Return Me.mcdOrPrtry
      End Get
      Set(ByVal value As CreditorReferenceTypeCodeSEPA)
        Me.mcdOrPrtry = value
      End Set
    End Property

    ''' <summary>
    ''' Optional issuer text, written only when ShouldSerializeIssr returns True.
    ''' </summary>
    Public Property Issr() As String
      Get
        Return Me.missr
      End Get
      Set(ByVal value As String)
        Me.missr = value
      End Set
    End Property

    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
    Private Shared ReadOnly Property Serializer As System.Xml.Serialization.XmlSerializer
      Get
        If sSerializer Is Nothing Then
          sSerializer = (New System.Xml.Serialization.XmlSerializerFactory).CreateSerializer(GetType(CreditorReferenceTypeSEPA))
        End If
        Return sSerializer
      End Get
    End Property

    ''' <summary>
    ''' Checks the field directly, so calling it does not create the holder. The element appears
    ''' only once the holder was set, read or parsed.
    ''' </summary>
    Public Overridable Function ShouldSerializeCdOrPrtry() As Boolean
      Return Not (Object.Equals(Me.mcdOrPrtry, Nothing))
    End Function

    ''' <summary>
    ''' An issuer that is Nothing or empty is left out instead of being written as an empty Issr
    ''' element.
    ''' </summary>
    Public Overridable Function ShouldSerializeIssr() As Boolean
      Return Not (String.IsNullOrEmpty(Me.Issr))
    End Function

#Region "XML Serialization"
    ''' <summary>
    ''' Output contains CdOrPrtry and Issr only where their ShouldSerialize methods return True.
    ''' </summary>
    Public Overridable Function Serialize() As String
      Dim r As System.IO.StreamReader = Nothing
      Dim m As System.IO.MemoryStream = Nothing
      Try
        m = New System.IO.MemoryStream()
        Dim xWSettings As New System.Xml.XmlWriterSettings()
        Dim xWriter As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(m, xWSettings)
        Serializer.Serialize(xWriter, Me)
        ' Rewinding is needed for ReadToEnd to return the written XML instead of an empty string.
        m.Seek(0, System.IO.SeekOrigin.Begin)
        r = New System.IO.StreamReader(m)
        Return r.ReadToEnd()
      Finally
        If Not r Is Nothing Then r.Dispose()
        If Not m Is Nothing Then m.Dispose()
      End Try
    End Function 'Serialize

    ''' <summary>
    ''' Non-throwing parse with both outputs cleared first.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As CreditorReferenceTypeSEPA, ByRef exception As System.Exception) As Boolean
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
    Public Shared Function Deserialize(input As String, ByRef obj As CreditorReferenceTypeSEPA) As Boolean
      Dim exception As System.Exception = Nothing
      Return Deserialize(input, obj, exception)
    End Function
    Public Shared Function Deserialize(input As String) As CreditorReferenceTypeSEPA
      Dim sr As System.IO.StringReader = Nothing
      Try
        sr = New System.IO.StringReader(input)
        Return DirectCast(Serializer.Deserialize(System.Xml.XmlReader.Create(sr)), CreditorReferenceTypeSEPA)
      Finally
        If Not sr Is Nothing Then sr.Dispose()
      End Try
    End Function

    ''' <summary>
    ''' Reads from the stream's current position and does not dispose it.
    ''' </summary>
    Public Shared Function Deserialize(s As System.IO.Stream) As CreditorReferenceTypeSEPA
      Return (DirectCast(Serializer.Deserialize(s), CreditorReferenceTypeSEPA))
    End Function

    Public Overridable Function SaveToFile(fileName As String, ByRef exception As System.Exception) As Boolean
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
    ''' Creates or overwrites the file with the serialized XML and a trailing line break once
    ''' serialization has succeeded.
    ''' </summary>
    Public Overridable Sub SaveToFile(fileName As String)
      Dim streamWriter As System.IO.StreamWriter = Nothing
      Try
        Dim xmlString As String = Serialize()
        Dim xmlFile As New System.IO.FileInfo(fileName)
        streamWriter = xmlFile.CreateText()
        streamWriter.WriteLine(xmlString)
        streamWriter.Close()
      Finally
        If Not streamWriter Is Nothing Then streamWriter.Dispose()
      End Try
    End Sub

    ''' <summary>
    ''' Returns False and the caught exception if loading fails, and obj stays Nothing.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As CreditorReferenceTypeSEPA, ByRef exception As System.Exception) As Boolean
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
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As CreditorReferenceTypeSEPA) As Boolean
      Dim exception As System.Exception = Nothing
      Return LoadFromFile(fileName, obj, exception)
    End Function
    ''' <summary>
    ''' Opens the file read-only, reads all its text, releases the file, and then parses the text
    ''' with Deserialize(String).
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String) As CreditorReferenceTypeSEPA
      Dim file As System.IO.FileStream = Nothing
      Dim sr As System.IO.StreamReader = Nothing
      Try
        file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
        sr = New System.IO.StreamReader(file)
        ' The whole file is held in memory as one string before parsing starts.
        Dim xmlString As String = sr.ReadToEnd()
        sr.Close()
        file.Close()
        Return Deserialize(xmlString)
      Finally
        If Not Nothing Is file Then
          file.Dispose()
        End If
        If Not Nothing Is sr Then
          sr.Dispose()
        End If
      End Try
    End Function

#End Region

  End Class

End Namespace
