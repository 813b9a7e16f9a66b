' Carries the settings of a type.FreieSuche.Steuerungsinformationen element: a repeatable
' anforderungselement list, aktualitaetPerson, a nested suchbereich and the Boolean
' verzichtAufMitteilung, which starts as True. One XmlSerializer per class, created on first use,
' converts the whole object graph. The nested suchbereich is written by that same serializer, not
' by its own Serialize method. Serialize, SaveToFile, Deserialize and LoadFromFile work as in the
' sibling classes, and the ByRef overloads report failure as False instead of throwing.
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO


<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.FreieSuche.Steuerungsinformationen", [Namespace]:="http://www.osci.de/xmeld33")>  _
Public Class typeFreieSucheSteuerungsinformationen
    
    Private _shouldSerializeverzichtAufMitteilung As Boolean
    
    Private manforderungselement() As CodeDatenabrufFreieSucheAnforderungselement
    
    Private maktualitaetPerson As CodeDatenabrufFreieSucheAktualitaetSucheStatus
    
    Private msuchbereich As typeFreieSucheSteuerungsinformationenSuchbereich
    
    ''' <summary>
    ''' The initializer also runs when XmlSerializer creates an instance. A document without a
    ''' verzichtAufMitteilung element therefore deserializes to True, not False.
    ''' </summary>
    Private mverzichtAufMitteilung As Boolean = true
    
    ''' <summary>
    ''' Cache for this class's serializer; SerializerXml fills it on first use and every later call
    ''' shares it.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    ''' <summary>
    ''' Each array entry becomes its own anforderungselement element, in array order and without a
    ''' wrapper element. A Nothing or empty array writes none.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("anforderungselement")>  _
    Public Property anforderungselement() As CodeDatenabrufFreieSucheAnforderungselement()
        Get
            Return Me.manforderungselement
        End Get
        Set
            Me.manforderungselement = value
        End Set
    End Property
    
    Public Property aktualitaetPerson() As CodeDatenabrufFreieSucheAktualitaetSucheStatus
        Get
            Return Me.maktualitaetPerson
        End Get
        Set
            Me.maktualitaetPerson = value
        End Set
    End Property
    
    Public Property suchbereich() As typeFreieSucheSteuerungsinformationenSuchbereich
        Get
            Return Me.msuchbereich
        End Get
        Set
            Me.msuchbereich = value
        End Set
    End Property
    
    ''' <summary>
    ''' Unlike the other properties, this one holds a value type, so it can never be Nothing.
    ''' </summary>
    Public Property verzichtAufMitteilung() As Boolean
        Get
            Return Me.mverzichtAufMitteilung
        End Get
        Set
            Me.mverzichtAufMitteilung = value
            Me._shouldSerializeverzichtAufMitteilung = true
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            ' The serializer is built only while the cache is empty, so it is constructed once per
            ' class.
            If (typeFreieSucheSteuerungsinformationen._serializerXml Is Nothing) Then
                typeFreieSucheSteuerungsinformationen._serializerXml = (New System.Xml.Serialization.XmlSerializerFactory()).CreateSerializer(GetType(typeFreieSucheSteuerungsinformationen))
            End If
            Return typeFreieSucheSteuerungsinformationen._serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' A Boolean boxed for Object.Equals never equals Nothing. This method therefore returns True
    ''' for both True and False, and verzichtAufMitteilung is always written, even when it is False.
    ''' </summary>
    Public Overridable Function ShouldSerializeverzichtAufMitteilung() As Boolean
        Return Not (Object.Equals(Me.mverzichtAufMitteilung, Nothing))
    End Function
    
    ''' <summary>
    ''' aktualitaetPerson is left out only when the field is Nothing.
    ''' </summary>
    Public Overridable Function ShouldSerializeaktualitaetPerson() As Boolean
        Return Not (Object.Equals(Me.maktualitaetPerson, Nothing))
    End Function
    
    ''' <summary>
    ''' suchbereich is left out when the field is Nothing, so a missing search area produces no
    ''' element.
    ''' </summary>
    Public Overridable Function ShouldSerializesuchbereich() As Boolean
        Return Not (Object.Equals(Me.msuchbereich, Nothing))
    End Function
    
    ''' <summary>
    ''' The XML goes into a memory buffer, indented by two spaces with one attribute per line. It is
    ''' then read back as a string.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim resultReader As StreamReader = Nothing
        Dim memStream As MemoryStream = Nothing
        Try 
            memStream = New MemoryStream
            Dim xmlSettings As XmlWriterSettings = New XmlWriterSettings
            xmlSettings.Indent = true
            xmlSettings.IndentChars = "  "
            xmlSettings.NewLineOnAttributes = true
            Dim writer As XmlWriter = XmlWriter.Create(memStream, xmlSettings)
            typeFreieSucheSteuerungsinformationen.SerializerXml.Serialize(writer,Me)
            ' Writing left the position at the end of the buffer, so the reader needs the rewind
            ' to see any text.
            memStream.Seek(0,SeekOrigin.Begin)
            resultReader = New StreamReader(memStream)
            Serialize = resultReader.ReadToEnd
        Finally
            If (Not (resultReader) Is Nothing) Then
                resultReader.Dispose
            End If
            If (Not (memStream) Is Nothing) Then
                memStream.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Both ByRef values are reset first. On failure obj is Nothing and exception holds the error;
    ''' on success exception stays Nothing.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeFreieSucheSteuerungsinformationen, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = typeFreieSucheSteuerungsinformationen.Deserialize(input)
            Deserialize = true
        Catch e As System.Exception
            exception = e
            Deserialize = false
        End Try
    End Function
    
    ''' <summary>
    ''' Same as above, but the caller only gets the Boolean and never the exception.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeFreieSucheSteuerungsinformationen) As Boolean
        Dim ignoredException As System.Exception = Nothing
        Return typeFreieSucheSteuerungsinformationen.Deserialize(input,obj,ignoredException)
    End Function
    
    ''' <summary>
    ''' Throws on malformed XML, on an unexpected root and on a Nothing input, which the
    ''' StringReader constructor rejects.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As typeFreieSucheSteuerungsinformationen
        Dim inputReader As StringReader = Nothing
        Try 
            inputReader = New StringReader(input)
            Deserialize = CType(typeFreieSucheSteuerungsinformationen.SerializerXml.Deserialize(XmlReader.Create(inputReader)),typeFreieSucheSteuerungsinformationen)
        Finally
            If (Not (inputReader) Is Nothing) Then
                inputReader.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Starts at the stream's current position and does not close s; the caller must close it.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As typeFreieSucheSteuerungsinformationen
        Deserialize = CType(typeFreieSucheSteuerungsinformationen.SerializerXml.Deserialize(s),typeFreieSucheSteuerungsinformationen)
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
    ''' Serialize runs before the file is touched, so a failure leaves an existing file intact.
    ''' CreateText overwrites the file and WriteLine ends it with a line break.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim fileWriter As StreamWriter = Nothing
        Try 
            Dim xmlString As String = Me.Serialize
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            fileWriter = xmlFile.CreateText
            fileWriter.WriteLine(xmlString)
            fileWriter.Close
        Finally
            If (Not (fileWriter) Is Nothing) Then
                fileWriter.Dispose
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' Any error from the plain LoadFromFile, such as a missing file or invalid XML, is returned
    ''' through exception with a False result.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeFreieSucheSteuerungsinformationen, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = typeFreieSucheSteuerungsinformationen.LoadFromFile(fileName)
            LoadFromFile = true
        Catch e As System.Exception
            exception = e
            LoadFromFile = false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeFreieSucheSteuerungsinformationen) As Boolean
        Dim ignoredException As System.Exception = Nothing
        Return typeFreieSucheSteuerungsinformationen.LoadFromFile(fileName,obj,ignoredException)
    End Function
    
    ''' <summary>
    ''' FileMode.Open requires the file to exist. The content is read completely and both streams
    ''' are closed before parsing, so the Dispose calls in Finally only clean up when reading fails.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As typeFreieSucheSteuerungsinformationen
        Dim inputFile As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            inputFile = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(inputFile)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            inputFile.Close
            LoadFromFile = typeFreieSucheSteuerungsinformationen.Deserialize(xmlString)
        Finally
            If (Not (inputFile) Is Nothing) Then
                inputFile.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
End Class
