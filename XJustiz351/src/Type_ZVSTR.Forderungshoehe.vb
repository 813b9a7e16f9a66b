Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO
''' <summary>
''' Claim-amount block: one auswahl_forderung plus optional lists of interest, surcharges and free
''' entries, each convertible to and from XML text and files.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>
<System.SerializableAttribute()>
<System.ComponentModel.DesignerCategoryAttribute("code")>
<System.Xml.Serialization.XmlTypeAttribute(TypeName:="Type.ZVSTR.Forderungshoehe", [Namespace]:="http://www.xjustiz.de")>
Public Class TypeZVSTRForderungshoehe

    ''' <summary>
    ''' There is no XmlElementAttribute here, so the element is named after the property; renaming
    ''' the property changes the XML.
    ''' </summary>
    Public Property auswahl_forderung() As TypeZVSTRHauptforderung
        Get
            Return Me.mauswahl_forderung
        End Get
        Set
            Me.mauswahl_forderung = value
        End Set
    End Property

    ''' <summary>
    ''' The dotted element name comes from the attribute string, so the property may be renamed but
    ''' the attribute text must stay as it is.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("zinsen.vollstreckungstitel")>
    Public Property zinsenvollstreckungstitel() As Decimal
        Get
            Return Me.mzinsenvollstreckungstitel
        End Get
        Set
            Me.mzinsenvollstreckungstitel = value
            Me._shouldSerializezinsenvollstreckungstitel = true
        End Set
    End Property

    ''' <summary>
    ''' An array with XmlElementAttribute is written as repeated zinsen elements with no wrapper.
    ''' Nothing or an empty array writes none, and reading a message without any leaves the property
    ''' Nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("zinsen")>
    Public Property zinsen() As TypeZVSTRZinsen()
        Get
            Return Me.mzinsen
        End Get
        Set
            Me.mzinsen = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("saeumniszuschlaege")>
    Public Property saeumniszuschlaege() As TypeZVSTRSaeumniszuschlag()
        Get
            Return Me.msaeumniszuschlaege
        End Get
        Set
            Me.msaeumniszuschlaege = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("freieEingabe")>
    Public Property freieEingabe() As TypeZVSTRFreieEingabe()
        Get
            Return Me.mfreieEingabe
        End Get
        Set
            Me.mfreieEingabe = value
        End Set
    End Property


    Private _shouldSerializezinsenvollstreckungstitel As Boolean

    Private mauswahl_forderung As TypeZVSTRHauptforderung

    Private mzinsenvollstreckungstitel As Decimal

    Private mzinsen As TypeZVSTRZinsen()

    Private msaeumniszuschlaege As TypeZVSTRSaeumniszuschlag()

    Private mfreieEingabe As TypeZVSTRFreieEingabe()


    ''' <summary>
    ''' Shared by all instances and built on first use, because creating an XmlSerializer is costly.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer


#Region "Serialize/Deserialize"

    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRForderungshoehe))
            End If
            Return _serializerXml
        End Get
    End Property

    Public Overridable Function ShouldSerializezinsenvollstreckungstitel() As Boolean
        Return Not Equals(Me.mzinsenvollstreckungstitel, Nothing)
    End Function

    ''' <summary>
    ''' Returns False only while auswahl_forderung is Nothing, so the serializer then leaves the
    ''' element out.
    ''' </summary>
    Public Overridable Function ShouldSerializeauswahl_forderung() As Boolean
        Return Not Equals(Me.mauswahl_forderung, Nothing)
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
            ' Puts each attribute on its own line; this only takes effect because Indent is True.
            xmlWriterSettings.NewLineOnAttributes = True
            Dim xmlWriter As XmlWriter = XmlWriter.Create(memoryStream, xmlWriterSettings)
            SerializerXml.Serialize(xmlWriter, Me)
            ' Rewinds so ReadToEnd starts at the first byte written; without it the result is an
            ' empty string.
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
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRForderungshoehe, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        ' Cleared first so a caller never sees a stale object after a failure.
        obj = Nothing
        Try
            ' Any failure, including Nothing input, empty text or malformed XML, is caught below
            ' and reported as False.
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
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRForderungshoehe) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Deserializes object from specified XML string.
    ''' </summary>
    ''' <param name="input">XML string to deserialize from.</param>
    Public Shared Function Deserialize(ByVal input As String) As TypeZVSTRForderungshoehe
        Dim stringReader As StringReader = Nothing
        Try
            stringReader = New StringReader(input)
            ' XmlSerializer reports bad or empty XML as InvalidOperationException, with the parser
            ' error as the inner exception.
            Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)), TypeZVSTRForderungshoehe)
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
    Public Shared Function Deserialize(ByVal s As Stream) As TypeZVSTRForderungshoehe
        ' Reads from the current position of s and leaves s open; the caller disposes it.
        Return CType(SerializerXml.Deserialize(s), TypeZVSTRForderungshoehe)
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
            ' Serialized before the file is opened, so a serialization error leaves an existing
            ' file untouched.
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
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRForderungshoehe, ByRef exception As System.Exception) As Boolean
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
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRForderungshoehe) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Deserializes xml markup from file into an object of the current type.
    '''  </summary>
    ''' <param name="fileName">Path to load xml file with object.</param>
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeZVSTRForderungshoehe
        Dim fileStream As FileStream = Nothing
        Dim streamReader As StreamReader = Nothing
        Try
            ' FileMode.Open throws FileNotFoundException for a missing file instead of creating
            ' one.
            fileStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            streamReader = New StreamReader(fileStream)
            ' The whole file is read into memory and closed before parsing starts.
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
