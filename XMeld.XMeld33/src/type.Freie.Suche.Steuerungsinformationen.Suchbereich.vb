' Wraps one Code value and maps it to XML as exactly one of four alternative elements, bezirk,
' bundesland, gemeindeschluessel or kreis. The element name is chosen from the runtime type of the
' value. typeFreieSucheSteuerungsinformationen holds an instance of this class as its suchbereich.
' A per-class XmlSerializer, created on first use, backs Serialize, Deserialize, SaveToFile and
' LoadFromFile. The ByRef overloads turn exceptions into a False result.
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO


<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.FreieSuche.Steuerungsinformationen.Suchbereich", [Namespace]:="http://www.osci.de/xmeld33")>  _
Public Class typeFreieSucheSteuerungsinformationenSuchbereich
    
    ''' <summary>
    ''' Holds either one of the four allowed values or Nothing. Which element it becomes is not
    ''' stored anywhere; it follows from the object's type.
    ''' </summary>
    Private mitem As Code
    
    ''' <summary>
    ''' Shared cache for this class's serializer, filled once by SerializerXml and reused by all
    ''' later calls.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    ''' <summary>
    ''' Each attribute pairs an element name with a type that the Code property must accept. For
    ''' example, setting Item to a CodeVerwaltungspolitischeCodierungKreis writes a kreis element,
    ''' and reading a kreis element creates that type again. A Code of any other type makes
    ''' Serialize throw an InvalidOperationException.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("bezirk", GetType(CodeVerwaltungspolitischeCodierungBezirk)),  _
     System.Xml.Serialization.XmlElementAttribute("bundesland", GetType(CodeVerwaltungspolitischeCodierungBundesland)),  _
     System.Xml.Serialization.XmlElementAttribute("gemeindeschluessel", GetType(CodeGemeindeVZAmtlicherGemeindeschluessel)),  _
     System.Xml.Serialization.XmlElementAttribute("kreis", GetType(CodeVerwaltungspolitischeCodierungKreis))>  _
    Public Property Item() As Code
        Get
            Return Me.mitem
        End Get
        Set
            Me.mitem = value
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            ' The serializer is created only on the first access while the field is Nothing;
            ' afterwards this instance is returned.
            If (typeFreieSucheSteuerungsinformationenSuchbereich._serializerXml Is Nothing) Then
                typeFreieSucheSteuerungsinformationenSuchbereich._serializerXml = (New System.Xml.Serialization.XmlSerializerFactory()).CreateSerializer(GetType(typeFreieSucheSteuerungsinformationenSuchbereich))
            End If
            Return typeFreieSucheSteuerungsinformationenSuchbereich._serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Returns False when Item is Nothing, so none of the four elements is written and the result
    ''' has no child element.
    ''' </summary>
    Public Overridable Function ShouldSerializeItem() As Boolean
        Return Not (Object.Equals(Me.mitem, Nothing))
    End Function
    
    ''' <summary>
    ''' The XML goes into a memory buffer using two-space indentation and one attribute per line.
    ''' The text is then read back from the start of the buffer.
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
            typeFreieSucheSteuerungsinformationenSuchbereich.SerializerXml.Serialize(writer,Me)
            ' Writing left the position at the end, so ReadToEnd would return an empty string
            ' without this seek.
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
    ''' The ByRef outputs are cleared before parsing. After a False result, obj is Nothing and
    ''' exception holds the reason.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeFreieSucheSteuerungsinformationenSuchbereich, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = typeFreieSucheSteuerungsinformationenSuchbereich.Deserialize(input)
            Deserialize = true
        Catch e As System.Exception
            exception = e
            Deserialize = false
        End Try
    End Function
    
    ''' <summary>
    ''' Same as the overload above, except that the caller never sees the exception.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeFreieSucheSteuerungsinformationenSuchbereich) As Boolean
        Dim ignoredException As System.Exception = Nothing
        Return typeFreieSucheSteuerungsinformationenSuchbereich.Deserialize(input,obj,ignoredException)
    End Function
    
    ''' <summary>
    ''' Throws on invalid XML or an unexpected root element. A Nothing input throws as well, because
    ''' the StringReader constructor does not accept it.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As typeFreieSucheSteuerungsinformationenSuchbereich
        Dim inputReader As StringReader = Nothing
        Try 
            inputReader = New StringReader(input)
            Deserialize = CType(typeFreieSucheSteuerungsinformationenSuchbereich.SerializerXml.Deserialize(XmlReader.Create(inputReader)),typeFreieSucheSteuerungsinformationenSuchbereich)
        Finally
            If (Not (inputReader) Is Nothing) Then
                inputReader.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Reads the stream from where it currently stands and leaves it open, so closing it stays with
    ''' the caller.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As typeFreieSucheSteuerungsinformationenSuchbereich
        Deserialize = CType(typeFreieSucheSteuerungsinformationenSuchbereich.SerializerXml.Deserialize(s),typeFreieSucheSteuerungsinformationenSuchbereich)
    End Function
    
    ''' <summary>
    ''' Calls the Overridable SaveToFile, so a subclass override is used here. Any exception it
    ''' throws is returned through exception together with False.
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
    ''' Serialization happens before the file is opened, so an error leaves an existing file intact.
    ''' CreateText overwrites previous content and WriteLine adds a line break at the end.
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
    ''' Converts every exception from the plain LoadFromFile, including a missing file, into False
    ''' plus the exception.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeFreieSucheSteuerungsinformationenSuchbereich, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = typeFreieSucheSteuerungsinformationenSuchbereich.LoadFromFile(fileName)
            LoadFromFile = true
        Catch e As System.Exception
            exception = e
            LoadFromFile = false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeFreieSucheSteuerungsinformationenSuchbereich) As Boolean
        Dim ignoredException As System.Exception = Nothing
        Return typeFreieSucheSteuerungsinformationenSuchbereich.LoadFromFile(fileName,obj,ignoredException)
    End Function
    
    ''' <summary>
    ''' FileMode.Open throws if the file is absent. The text is read in full and both streams are
    ''' closed before Deserialize runs. The Finally block only cleans up when reading fails, since
    ''' disposing after Close has no effect.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As typeFreieSucheSteuerungsinformationenSuchbereich
        Dim inputFile As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            inputFile = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(inputFile)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            inputFile.Close
            LoadFromFile = typeFreieSucheSteuerungsinformationenSuchbereich.Deserialize(xmlString)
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
