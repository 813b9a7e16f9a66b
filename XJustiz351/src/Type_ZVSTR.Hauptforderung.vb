Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO

''' <summary>
''' Holds exactly one of three claim forms in Item; the XML element name records which one was
''' chosen.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>
<System.SerializableAttribute()>
<System.ComponentModel.DesignerCategoryAttribute("code")>
<System.Xml.Serialization.XmlTypeAttribute(TypeName:="Type.ZVSTR.Hauptforderung", [Namespace]:="http://www.xjustiz.de")>
Public Class TypeZVSTRHauptforderung

    ''' <summary>
    ''' The runtime type of Item picks the element name. A TypeZVSTRHauptforderungHauptforderung is
    ''' written as hauptforderung, a TypeZVSTRHauptforderungRestforderungAusHauptforderung as
    ''' restforderungAusHauptforderung, and a TypeZVSTRHauptforderungTeilforderungAusHauptforderung
    ''' as teilforderungAusHauptforderung. Any other type makes Serialize throw
    ''' InvalidOperationException. On reading, the element name decides which of the three classes
    ''' is created.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("hauptforderung", GetType(Global.XJustiz351.TypeZVSTRHauptforderungHauptforderung))>
    <System.Xml.Serialization.XmlElementAttribute("restforderungAusHauptforderung", GetType(Global.XJustiz351.TypeZVSTRHauptforderungRestforderungAusHauptforderung))>
    <System.Xml.Serialization.XmlElementAttribute("teilforderungAusHauptforderung", GetType(Global.XJustiz351.TypeZVSTRHauptforderungTeilforderungAusHauptforderung))>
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
    ''' Typed as Object because the three forms share no base class, so callers test with TypeOf
    ''' before casting.
    ''' </summary>
    Private mitem As Object


    Private Shared _serializerXml As XmlSerializer

#Region "Serialize/Deserialize"

    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                ' Built once on first use and shared, because creating an XmlSerializer is costly.
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRHauptforderung))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Returns False only while Item is Nothing, so the serializer then writes no choice element at
    ''' all.
    ''' </summary>
    Public Overridable Function ShouldSerializeItem() As Boolean
        Return Not Equals(Me.mitem, Nothing)
    End Function

    ''' <summary>
    ''' Serialize current object instance to XML string.
    ''' </summary>
    ''' <returns>Object as XML string.</returns>
    Public Overridable Function Serialize() As String
        Dim streamReader As StreamReader = Nothing
        Dim memoryStream As MemoryStream = Nothing
        Try
            memoryStream = New MemoryStream()
            Dim xmlWriterSettings As XmlWriterSettings = New XmlWriterSettings()
            xmlWriterSettings.Indent = True
            xmlWriterSettings.IndentChars = "  "
            ' Each attribute goes on its own line; this only has an effect because Indent is True.
            xmlWriterSettings.NewLineOnAttributes = True
            Dim xmlWriter As XmlWriter = XmlWriter.Create(memoryStream, xmlWriterSettings)
            SerializerXml.Serialize(xmlWriter, Me)
            ' Rewinds to the start; reading without it would return an empty string.
            memoryStream.Seek(0, SeekOrigin.Begin)
            streamReader = New StreamReader(memoryStream)
            Return streamReader.ReadToEnd()
        Finally
            ' Disposing the StreamReader also disposes memoryStream, and a second Dispose on a
            ' stream does nothing.
            If streamReader IsNot Nothing Then
                streamReader.Dispose()
            End If
            If memoryStream IsNot Nothing Then
                memoryStream.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Deserializes object from specified XML string and returns success status.
    ''' </summary>
    ''' <param name="input">XML string to deserialize from.</param>
    ''' <param name="obj">Deserialized object.</param>
    ''' <param name="exception">Exception if was thrown during deserialization.</param>
    ''' <returns>True - if deserialized successfully. If deserialization was failed - returns False and passes exception to "exception" parameter.</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRHauptforderung, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        ' Cleared first so a failed call always hands back Nothing.
        obj = Nothing
        Try
            ' Nothing input, empty text and malformed XML all end in the Catch and come back as
            ' False.
            obj = Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Deserializes object from specified XML string and returns success status.
    ''' </summary>
    ''' <param name="input">XML string to deserialize from.</param>
    ''' <param name="obj">Deserialized object.</param>
    ''' <returns>True - if deserialized successfully. If deserialization was failed - returns False.</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRHauptforderung) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Deserializes object from specified XML string.
    ''' </summary>
    ''' <param name="input">XML string to deserialize from.</param>
    Public Shared Function Deserialize(ByVal input As String) As TypeZVSTRHauptforderung
        Dim stringReader As StringReader = Nothing
        Try
            stringReader = New StringReader(input)
            ' Bad or empty XML surfaces as InvalidOperationException, with the parser error
            ' inside.
            Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)), TypeZVSTRHauptforderung)
        Finally
            If stringReader IsNot Nothing Then
                stringReader.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Deserializes object from specified stream.
    ''' </summary>
    ''' <param name="s">Stream to deserialize from.</param>
    Public Shared Function Deserialize(ByVal s As Stream) As TypeZVSTRHauptforderung
        ' Starts at the current position of s and does not dispose it; the caller owns the stream.
        Return CType(SerializerXml.Deserialize(s), TypeZVSTRHauptforderung)
    End Function

    ''' <summary>
    ''' Serializes current object instance to XML file.
    ''' </summary>
    ''' <param name="fileName">Path to save file.</param>
    ''' <param name="exception">Exception if was thrown during file saving</param>
    ''' <returns>True if object saved successfully. If save was failed - returns False and passes exception to "exception" parameter.</returns>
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

    ''' <summary>
    ''' Serializes current object instance to XML file.
    ''' </summary>
    ''' <param name="fileName">Path to save file.</param>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            ' Serialized before the file is opened, so a failure here leaves an existing file
            ' unchanged.
            Dim xmlstring As String = Serialize()
            Dim xmlfile = New FileInfo(fileName)
            ' CreateText overwrites an existing file and writes UTF-8.
            streamWriter = xmlfile.CreateText()
            streamWriter.WriteLine(xmlstring)
            streamWriter.Close()
        Finally
            If streamWriter IsNot Nothing Then streamWriter.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Deserializes object from file and returns true if object was successfully deserialized.
    ''' </summary>
    ''' <param name="fileName">Path to load file.</param>
    ''' <param name="obj">Deserialized object after completion of the method.</param>
    ''' <param name="exception">Exception if was thrown during file loading.</param>
    ''' <returns>True if object loaded successfully. If deserialization was failed - returns False and passes exception to "exception" parameter.</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRHauptforderung, ByRef exception As System.Exception) As Boolean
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
    ''' Deserializes object from file and returns true if object was successfully deserialized.
    ''' </summary>
    ''' <param name="fileName">Path to load file.</param>
    ''' <param name="obj">Deserialized object after completion of the method.</param>
    ''' <returns>True if object loaded successfully. If deserialization was failed - returns False.</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRHauptforderung) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Deserializes xml markup from file into an object of the current type.
    '''  </summary>
    ''' <param name="fileName">Path to load xml file with object.</param>
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeZVSTRHauptforderung
        Dim fileStream As FileStream = Nothing
        Dim streamReader As StreamReader = Nothing
        Try
            ' FileMode.Open throws FileNotFoundException for a missing path instead of creating
            ' the file.
            fileStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            streamReader = New StreamReader(fileStream)
            ' The whole file is read into memory and released before parsing.
            Dim xmlFileContent As String = streamReader.ReadToEnd()
            streamReader.Close()
            fileStream.Close()
            Return Deserialize(xmlFileContent)
        Finally
            ' Both objects are already closed above; these calls only matter when reading throws
            ' first.
            If fileStream IsNot Nothing Then fileStream.Dispose()
            If streamReader IsNot Nothing Then streamReader.Dispose()
        End Try
    End Function

#End Region

End Class

''' <summary>
''' Main-claim form carrying only the amount in euros. AnonymousType marks it as defined inline
''' inside the hauptforderung element, with no schema type name of its own.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>
<System.SerializableAttribute()>
<System.ComponentModel.DesignerCategoryAttribute("code")>
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>
Public Class TypeZVSTRHauptforderungHauptforderung

    ''' <summary>
    ''' Decimal is written culture-invariant with its scale kept. For example, 1234.50D becomes
    ''' 1234.50, never 1234,50, whatever the thread culture.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("hauptforderung.inEuro")>
    Public Property hauptforderunginEuro() As Decimal
        Get
            Return Me.mhauptforderunginEuro
        End Get
        Set
            Me.mhauptforderunginEuro = value
            Me._shouldSerializehauptforderunginEuro = true
        End Set
    End Property


    Private _shouldSerializehauptforderunginEuro As Boolean

    Private mhauptforderunginEuro As Decimal


    Private Shared _serializerXml As XmlSerializer

#Region "Serialize/Deserialize"

    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                ' Built once and reused, because creating an XmlSerializer is costly.
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRHauptforderungHauptforderung))
            End If
            Return _serializerXml
        End Get
    End Property

    Public Overridable Function ShouldSerializehauptforderunginEuro() As Boolean
        Return Not Equals(Me.mhauptforderunginEuro, Nothing)
    End Function

    ''' <summary>
    ''' Serialize current object instance to XML string.
    ''' </summary>
    ''' <returns>Object as XML string.</returns>
    Public Overridable Function Serialize() As String
        Dim streamReader As StreamReader = Nothing
        Dim memoryStream As MemoryStream = Nothing
        Try
            memoryStream = New MemoryStream()
            Dim xmlWriterSettings As XmlWriterSettings = New XmlWriterSettings()
            xmlWriterSettings.Indent = True
            xmlWriterSettings.IndentChars = "  "
            xmlWriterSettings.NewLineOnAttributes = True
            Dim xmlWriter As XmlWriter = XmlWriter.Create(memoryStream, xmlWriterSettings)
            SerializerXml.Serialize(xmlWriter, Me)
            ' Rewinds so the reader sees the bytes just written.
            memoryStream.Seek(0, SeekOrigin.Begin)
            streamReader = New StreamReader(memoryStream)
            Return streamReader.ReadToEnd()
        Finally
            ' The StreamReader owns memoryStream, and the second Dispose is a no-op.
            If streamReader IsNot Nothing Then
                streamReader.Dispose()
            End If
            If memoryStream IsNot Nothing Then
                memoryStream.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Deserializes object from specified XML string and returns success status.
    ''' </summary>
    ''' <param name="input">XML string to deserialize from.</param>
    ''' <param name="obj">Deserialized object.</param>
    ''' <param name="exception">Exception if was thrown during deserialization.</param>
    ''' <returns>True - if deserialized successfully. If deserialization was failed - returns False and passes exception to "exception" parameter.</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRHauptforderungHauptforderung, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        ' Cleared first so a failure never leaves an earlier object in obj.
        obj = Nothing
        Try
            ' Every exception from parsing lands in the Catch and becomes False.
            obj = Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Deserializes object from specified XML string and returns success status.
    ''' </summary>
    ''' <param name="input">XML string to deserialize from.</param>
    ''' <param name="obj">Deserialized object.</param>
    ''' <returns>True - if deserialized successfully. If deserialization was failed - returns False.</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRHauptforderungHauptforderung) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Deserializes object from specified XML string.
    ''' </summary>
    ''' <param name="input">XML string to deserialize from.</param>
    Public Shared Function Deserialize(ByVal input As String) As TypeZVSTRHauptforderungHauptforderung
        Dim stringReader As StringReader = Nothing
        Try
            stringReader = New StringReader(input)
            ' Malformed or empty input raises InvalidOperationException, with the XML error
            ' inside.
            Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)), TypeZVSTRHauptforderungHauptforderung)
        Finally
            If stringReader IsNot Nothing Then
                stringReader.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Deserializes object from specified stream.
    ''' </summary>
    ''' <param name="s">Stream to deserialize from.</param>
    Public Shared Function Deserialize(ByVal s As Stream) As TypeZVSTRHauptforderungHauptforderung
        ' Leaves s open; disposing it is up to the caller.
        Return CType(SerializerXml.Deserialize(s), TypeZVSTRHauptforderungHauptforderung)
    End Function

    ''' <summary>
    ''' Serializes current object instance to XML file.
    ''' </summary>
    ''' <param name="fileName">Path to save file.</param>
    ''' <param name="exception">Exception if was thrown during file saving</param>
    ''' <returns>True if object saved successfully. If save was failed - returns False and passes exception to "exception" parameter.</returns>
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

    ''' <summary>
    ''' Serializes current object instance to XML file.
    ''' </summary>
    ''' <param name="fileName">Path to save file.</param>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            ' Serialized before opening the file, so an exception here does not truncate an
            ' existing file.
            Dim xmlstring As String = Serialize()
            Dim xmlfile = New FileInfo(fileName)
            streamWriter = xmlfile.CreateText()
            streamWriter.WriteLine(xmlstring)
            streamWriter.Close()
        Finally
            If streamWriter IsNot Nothing Then streamWriter.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Deserializes object from file and returns true if object was successfully deserialized.
    ''' </summary>
    ''' <param name="fileName">Path to load file.</param>
    ''' <param name="obj">Deserialized object after completion of the method.</param>
    ''' <param name="exception">Exception if was thrown during file loading.</param>
    ''' <returns>True if object loaded successfully. If deserialization was failed - returns False and passes exception to "exception" parameter.</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRHauptforderungHauptforderung, ByRef exception As System.Exception) As Boolean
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
    ''' Deserializes object from file and returns true if object was successfully deserialized.
    ''' </summary>
    ''' <param name="fileName">Path to load file.</param>
    ''' <param name="obj">Deserialized object after completion of the method.</param>
    ''' <returns>True if object loaded successfully. If deserialization was failed - returns False.</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRHauptforderungHauptforderung) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Deserializes xml markup from file into an object of the current type.
    '''  </summary>
    ''' <param name="fileName">Path to load xml file with object.</param>
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeZVSTRHauptforderungHauptforderung
        Dim fileStream As FileStream = Nothing
        Dim streamReader As StreamReader = Nothing
        Try
            ' A missing file throws FileNotFoundException; nothing is created.
            fileStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            streamReader = New StreamReader(fileStream)
            Dim xmlFileContent As String = streamReader.ReadToEnd()
            streamReader.Close()
            fileStream.Close()
            Return Deserialize(xmlFileContent)
        Finally
            If fileStream IsNot Nothing Then fileStream.Dispose()
            If streamReader IsNot Nothing Then streamReader.Dispose()
        End Try
    End Function

#End Region

End Class

''' <summary>
''' Remaining-claim form: the original main claim and the amount still owed, both in euros, inline
''' inside restforderungAusHauptforderung.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>
<System.SerializableAttribute()>
<System.ComponentModel.DesignerCategoryAttribute("code")>
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>
Public Class TypeZVSTRHauptforderungRestforderungAusHauptforderung

    ''' <summary>
    ''' All three forms use the element name hauptforderung.inEuro; only the enclosing element tells
    ''' them apart.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("hauptforderung.inEuro")>
    Public Property hauptforderunginEuro() As Decimal
        Get
            Return Me.mhauptforderunginEuro
        End Get
        Set
            Me.mhauptforderunginEuro = value
            Me._shouldSerializehauptforderunginEuro = true
        End Set
    End Property

    ''' <summary>
    ''' Kept as Decimal, so sums such as 0.10D + 0.20D give exactly 0.30 with no binary rounding.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("restforderung.inEuro")>
    Public Property restforderunginEuro() As Decimal
        Get
            Return Me.mrestforderunginEuro
        End Get
        Set
            Me.mrestforderunginEuro = value
            Me._shouldSerializerestforderunginEuro = true
        End Set
    End Property


    Private _shouldSerializerestforderunginEuro As Boolean

    Private _shouldSerializehauptforderunginEuro As Boolean

    Private mhauptforderunginEuro As Decimal

    Private mrestforderunginEuro As Decimal


    Private Shared _serializerXml As XmlSerializer

#Region "Serialize/Deserialize"

    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                ' Each class keeps its own serializer, because one built for another type cannot
                ' read this root element.
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRHauptforderungRestforderungAusHauptforderung))
            End If
            Return _serializerXml
        End Get
    End Property

    Public Overridable Function ShouldSerializehauptforderunginEuro() As Boolean
        Return Not Equals(Me.mhauptforderunginEuro, Nothing)
    End Function

    Public Overridable Function ShouldSerializerestforderunginEuro() As Boolean
        Return Not Equals(Me.mrestforderunginEuro, Nothing)
    End Function

    ''' <summary>
    ''' Serialize current object instance to XML string.
    ''' </summary>
    ''' <returns>Object as XML string.</returns>
    Public Overridable Function Serialize() As String
        Dim streamReader As StreamReader = Nothing
        Dim memoryStream As MemoryStream = Nothing
        Try
            memoryStream = New MemoryStream()
            Dim xmlWriterSettings As XmlWriterSettings = New XmlWriterSettings()
            xmlWriterSettings.Indent = True
            xmlWriterSettings.IndentChars = "  "
            xmlWriterSettings.NewLineOnAttributes = True
            Dim xmlWriter As XmlWriter = XmlWriter.Create(memoryStream, xmlWriterSettings)
            SerializerXml.Serialize(xmlWriter, Me)
            ' Rewinds before reading; otherwise ReadToEnd returns an empty string.
            memoryStream.Seek(0, SeekOrigin.Begin)
            streamReader = New StreamReader(memoryStream)
            Return streamReader.ReadToEnd()
        Finally
            ' Disposing the reader closes memoryStream too, and the repeat Dispose below does
            ' nothing.
            If streamReader IsNot Nothing Then
                streamReader.Dispose()
            End If
            If memoryStream IsNot Nothing Then
                memoryStream.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Deserializes object from specified XML string and returns success status.
    ''' </summary>
    ''' <param name="input">XML string to deserialize from.</param>
    ''' <param name="obj">Deserialized object.</param>
    ''' <param name="exception">Exception if was thrown during deserialization.</param>
    ''' <returns>True - if deserialized successfully. If deserialization was failed - returns False and passes exception to "exception" parameter.</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRHauptforderungRestforderungAusHauptforderung, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        ' Set to Nothing up front so a failed call never returns a partial or stale object.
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
    ''' Deserializes object from specified XML string and returns success status.
    ''' </summary>
    ''' <param name="input">XML string to deserialize from.</param>
    ''' <param name="obj">Deserialized object.</param>
    ''' <returns>True - if deserialized successfully. If deserialization was failed - returns False.</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRHauptforderungRestforderungAusHauptforderung) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Deserializes object from specified XML string.
    ''' </summary>
    ''' <param name="input">XML string to deserialize from.</param>
    Public Shared Function Deserialize(ByVal input As String) As TypeZVSTRHauptforderungRestforderungAusHauptforderung
        Dim stringReader As StringReader = Nothing
        Try
            stringReader = New StringReader(input)
            ' Bad or empty XML is reported as InvalidOperationException, with the parser error
            ' inside.
            Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)), TypeZVSTRHauptforderungRestforderungAusHauptforderung)
        Finally
            If stringReader IsNot Nothing Then
                stringReader.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Deserializes object from specified stream.
    ''' </summary>
    ''' <param name="s">Stream to deserialize from.</param>
    Public Shared Function Deserialize(ByVal s As Stream) As TypeZVSTRHauptforderungRestforderungAusHauptforderung
        ' The stream is read from its current position and left open.
        Return CType(SerializerXml.Deserialize(s), TypeZVSTRHauptforderungRestforderungAusHauptforderung)
    End Function

    ''' <summary>
    ''' Serializes current object instance to XML file.
    ''' </summary>
    ''' <param name="fileName">Path to save file.</param>
    ''' <param name="exception">Exception if was thrown during file saving</param>
    ''' <returns>True if object saved successfully. If save was failed - returns False and passes exception to "exception" parameter.</returns>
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

    ''' <summary>
    ''' Serializes current object instance to XML file.
    ''' </summary>
    ''' <param name="fileName">Path to save file.</param>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            ' Serialized before the file is touched, so an existing file survives a serialization
            ' error.
            Dim xmlstring As String = Serialize()
            Dim xmlfile = New FileInfo(fileName)
            streamWriter = xmlfile.CreateText()
            streamWriter.WriteLine(xmlstring)
            streamWriter.Close()
        Finally
            If streamWriter IsNot Nothing Then streamWriter.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Deserializes object from file and returns true if object was successfully deserialized.
    ''' </summary>
    ''' <param name="fileName">Path to load file.</param>
    ''' <param name="obj">Deserialized object after completion of the method.</param>
    ''' <param name="exception">Exception if was thrown during file loading.</param>
    ''' <returns>True if object loaded successfully. If deserialization was failed - returns False and passes exception to "exception" parameter.</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRHauptforderungRestforderungAusHauptforderung, ByRef exception As System.Exception) As Boolean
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
    ''' Deserializes object from file and returns true if object was successfully deserialized.
    ''' </summary>
    ''' <param name="fileName">Path to load file.</param>
    ''' <param name="obj">Deserialized object after completion of the method.</param>
    ''' <returns>True if object loaded successfully. If deserialization was failed - returns False.</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRHauptforderungRestforderungAusHauptforderung) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Deserializes xml markup from file into an object of the current type.
    '''  </summary>
    ''' <param name="fileName">Path to load xml file with object.</param>
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeZVSTRHauptforderungRestforderungAusHauptforderung
        Dim fileStream As FileStream = Nothing
        Dim streamReader As StreamReader = Nothing
        Try
            ' FileMode.Open fails with FileNotFoundException rather than creating an empty file.
            fileStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            streamReader = New StreamReader(fileStream)
            Dim xmlFileContent As String = streamReader.ReadToEnd()
            streamReader.Close()
            fileStream.Close()
            Return Deserialize(xmlFileContent)
        Finally
            If fileStream IsNot Nothing Then fileStream.Dispose()
            If streamReader IsNot Nothing Then streamReader.Dispose()
        End Try
    End Function

#End Region

End Class

''' <summary>
''' Partial-claim form: the main claim and the part of it being pursued, both in euros, inline
''' inside teilforderungAusHauptforderung.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>
<System.SerializableAttribute()>
<System.ComponentModel.DesignerCategoryAttribute("code")>
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>
Public Class TypeZVSTRHauptforderungTeilforderungAusHauptforderung

    <System.Xml.Serialization.XmlElementAttribute("hauptforderung.inEuro")>
    Public Property hauptforderunginEuro() As Decimal
        Get
            Return Me.mhauptforderunginEuro
        End Get
        Set
            Me.mhauptforderunginEuro = value
            Me._shouldSerializehauptforderunginEuro = true
        End Set
    End Property

    ''' <summary>
    ''' The scale is not fixed to cents. For example, 99.999D is written as 99.999 and is not
    ''' rounded.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("teilforderung.inEuro")>
    Public Property teilforderunginEuro() As Decimal
        Get
            Return Me.mteilforderunginEuro
        End Get
        Set
            Me.mteilforderunginEuro = value
            Me._shouldSerializeteilforderunginEuro = true
        End Set
    End Property


    Private _shouldSerializeteilforderunginEuro As Boolean

    Private _shouldSerializehauptforderunginEuro As Boolean

    Private mhauptforderunginEuro As Decimal

    Private mteilforderunginEuro As Decimal


    Private Shared _serializerXml As XmlSerializer

#Region "Serialize/Deserialize"

    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                ' Created on first use and then shared by every instance of this class.
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRHauptforderungTeilforderungAusHauptforderung))
            End If
            Return _serializerXml
        End Get
    End Property

    Public Overridable Function ShouldSerializehauptforderunginEuro() As Boolean
        Return Not Equals(Me.mhauptforderunginEuro, Nothing)
    End Function

    Public Overridable Function ShouldSerializeteilforderunginEuro() As Boolean
        Return Not Equals(Me.mteilforderunginEuro, Nothing)
    End Function

    ''' <summary>
    ''' Serialize current object instance to XML string.
    ''' </summary>
    ''' <returns>Object as XML string.</returns>
    Public Overridable Function Serialize() As String
        Dim streamReader As StreamReader = Nothing
        Dim memoryStream As MemoryStream = Nothing
        Try
            memoryStream = New MemoryStream()
            Dim xmlWriterSettings As XmlWriterSettings = New XmlWriterSettings()
            xmlWriterSettings.Indent = True
            xmlWriterSettings.IndentChars = "  "
            xmlWriterSettings.NewLineOnAttributes = True
            Dim xmlWriter As XmlWriter = XmlWriter.Create(memoryStream, xmlWriterSettings)
            SerializerXml.Serialize(xmlWriter, Me)
            ' Rewinds so ReadToEnd returns everything the serializer wrote.
            memoryStream.Seek(0, SeekOrigin.Begin)
            streamReader = New StreamReader(memoryStream)
            Return streamReader.ReadToEnd()
        Finally
            If streamReader IsNot Nothing Then
                streamReader.Dispose()
            End If
            If memoryStream IsNot Nothing Then
                memoryStream.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Deserializes object from specified XML string and returns success status.
    ''' </summary>
    ''' <param name="input">XML string to deserialize from.</param>
    ''' <param name="obj">Deserialized object.</param>
    ''' <param name="exception">Exception if was thrown during deserialization.</param>
    ''' <returns>True - if deserialized successfully. If deserialization was failed - returns False and passes exception to "exception" parameter.</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRHauptforderungTeilforderungAusHauptforderung, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        ' Cleared first so obj is Nothing whenever the result is False.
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
    ''' Deserializes object from specified XML string and returns success status.
    ''' </summary>
    ''' <param name="input">XML string to deserialize from.</param>
    ''' <param name="obj">Deserialized object.</param>
    ''' <returns>True - if deserialized successfully. If deserialization was failed - returns False.</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRHauptforderungTeilforderungAusHauptforderung) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Deserializes object from specified XML string.
    ''' </summary>
    ''' <param name="input">XML string to deserialize from.</param>
    Public Shared Function Deserialize(ByVal input As String) As TypeZVSTRHauptforderungTeilforderungAusHauptforderung
        Dim stringReader As StringReader = Nothing
        Try
            stringReader = New StringReader(input)
            ' Malformed or empty input throws InvalidOperationException, with the XML error
            ' inside.
            Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)), TypeZVSTRHauptforderungTeilforderungAusHauptforderung)
        Finally
            If stringReader IsNot Nothing Then
                stringReader.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Deserializes object from specified stream.
    ''' </summary>
    ''' <param name="s">Stream to deserialize from.</param>
    Public Shared Function Deserialize(ByVal s As Stream) As TypeZVSTRHauptforderungTeilforderungAusHauptforderung
        ' Does not dispose s; the caller keeps ownership of the stream.
        Return CType(SerializerXml.Deserialize(s), TypeZVSTRHauptforderungTeilforderungAusHauptforderung)
    End Function

    ''' <summary>
    ''' Serializes current object instance to XML file.
    ''' </summary>
    ''' <param name="fileName">Path to save file.</param>
    ''' <param name="exception">Exception if was thrown during file saving</param>
    ''' <returns>True if object saved successfully. If save was failed - returns False and passes exception to "exception" parameter.</returns>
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

    ''' <summary>
    ''' Serializes current object instance to XML file.
    ''' </summary>
    ''' <param name="fileName">Path to save file.</param>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            ' Serializing before opening the file keeps an existing file intact if this throws.
            Dim xmlstring As String = Serialize()
            Dim xmlfile = New FileInfo(fileName)
            ' CreateText overwrites any existing file and writes UTF-8.
            streamWriter = xmlfile.CreateText()
            streamWriter.WriteLine(xmlstring)
            streamWriter.Close()
        Finally
            If streamWriter IsNot Nothing Then streamWriter.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Deserializes object from file and returns true if object was successfully deserialized.
    ''' </summary>
    ''' <param name="fileName">Path to load file.</param>
    ''' <param name="obj">Deserialized object after completion of the method.</param>
    ''' <param name="exception">Exception if was thrown during file loading.</param>
    ''' <returns>True if object loaded successfully. If deserialization was failed - returns False and passes exception to "exception" parameter.</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRHauptforderungTeilforderungAusHauptforderung, ByRef exception As System.Exception) As Boolean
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
    ''' Deserializes object from file and returns true if object was successfully deserialized.
    ''' </summary>
    ''' <param name="fileName">Path to load file.</param>
    ''' <param name="obj">Deserialized object after completion of the method.</param>
    ''' <returns>True if object loaded successfully. If deserialization was failed - returns False.</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRHauptforderungTeilforderungAusHauptforderung) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Deserializes xml markup from file into an object of the current type.
    '''  </summary>
    ''' <param name="fileName">Path to load xml file with object.</param>
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeZVSTRHauptforderungTeilforderungAusHauptforderung
        Dim fileStream As FileStream = Nothing
        Dim streamReader As StreamReader = Nothing
        Try
            ' A missing path throws FileNotFoundException instead of creating a file.
            fileStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            streamReader = New StreamReader(fileStream)
            Dim xmlFileContent As String = streamReader.ReadToEnd()
            streamReader.Close()
            fileStream.Close()
            Return Deserialize(xmlFileContent)
        Finally
            If fileStream IsNot Nothing Then fileStream.Dispose()
            If streamReader IsNot Nothing Then streamReader.Dispose()
        End Try
    End Function

#End Region

End Class
