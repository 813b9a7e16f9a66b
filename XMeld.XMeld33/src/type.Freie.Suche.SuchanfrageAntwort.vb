' Holds the ordered Items of a type.FreieSuche.SuchanfrageAntwort element. Each entry is written
' as auskunft or rueckweisung, depending on its runtime type. datenabruffreieSucheantwort1333 uses
' an instance of this class as its antwortSuchanfrage. One XmlSerializer per class, created on
' first use, backs Serialize, Deserialize, SaveToFile and LoadFromFile. The ByRef overloads return
' False instead of throwing.
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO


<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.FreieSuche.SuchanfrageAntwort", [Namespace]:="http://www.osci.de/xmeld33")>  _
Public Class typeFreieSucheSuchanfrageAntwort
    
    ''' <summary>
    ''' Typed as Object so that entries of both allowed types can share one ordered list. Nothing
    ''' here limits how many of each type appear.
    ''' </summary>
    Private mitems() As Object
    
    ''' <summary>
    ''' Serializer cache for this class, set once by SerializerXml and reused for every conversion.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    ''' <summary>
    ''' For example, Items holding a typeFreieSucheAuskunft and then a
    ''' typeDatenabrufSuchanfrageNichtMoeglich writes an auskunft element followed by a rueckweisung
    ''' element. On reading, each element name decides which type is created. An entry of any other
    ''' type makes Serialize throw an InvalidOperationException.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("auskunft", GetType(typeFreieSucheAuskunft)),  _
     System.Xml.Serialization.XmlElementAttribute("rueckweisung", GetType(typeDatenabrufSuchanfrageNichtMoeglich))>  _
    Public Property Items() As Object()
        Get
            Return Me.mitems
        End Get
        Set
            Me.mitems = value
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            ' The serializer is built only while the cache is Nothing, so construction happens
            ' once per class.
            If (typeFreieSucheSuchanfrageAntwort._serializerXml Is Nothing) Then
                typeFreieSucheSuchanfrageAntwort._serializerXml = (New System.Xml.Serialization.XmlSerializerFactory()).CreateSerializer(GetType(typeFreieSucheSuchanfrageAntwort))
            End If
            Return typeFreieSucheSuchanfrageAntwort._serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' There is no ShouldSerialize method for Items, because a Nothing array already writes no
    ''' child elements. The output uses two-space indentation and one attribute per line.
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
            typeFreieSucheSuchanfrageAntwort.SerializerXml.Serialize(writer,Me)
            ' Writing left the position at the end, so the buffer must be rewound before ReadToEnd
            ' can return the XML.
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
    ''' The outputs are cleared before parsing, so a False result always comes with obj set to
    ''' Nothing and the cause in exception.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeFreieSucheSuchanfrageAntwort, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = typeFreieSucheSuchanfrageAntwort.Deserialize(input)
            Deserialize = true
        Catch e As System.Exception
            exception = e
            Deserialize = false
        End Try
    End Function
    
    ''' <summary>
    ''' Works like the overload above but hides the exception from the caller.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeFreieSucheSuchanfrageAntwort) As Boolean
        Dim ignoredException As System.Exception = Nothing
        Return typeFreieSucheSuchanfrageAntwort.Deserialize(input,obj,ignoredException)
    End Function
    
    ''' <summary>
    ''' Invalid XML, an unexpected root element or a Nothing input, which StringReader refuses, all
    ''' throw to the caller.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As typeFreieSucheSuchanfrageAntwort
        Dim inputReader As StringReader = Nothing
        Try 
            inputReader = New StringReader(input)
            Deserialize = CType(typeFreieSucheSuchanfrageAntwort.SerializerXml.Deserialize(XmlReader.Create(inputReader)),typeFreieSucheSuchanfrageAntwort)
        Finally
            If (Not (inputReader) Is Nothing) Then
                inputReader.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Reads from the current position and leaves the stream open; closing it is the caller's job.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As typeFreieSucheSuchanfrageAntwort
        Deserialize = CType(typeFreieSucheSuchanfrageAntwort.SerializerXml.Deserialize(s),typeFreieSucheSuchanfrageAntwort)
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
    ''' The object is serialized first, so a failure leaves an existing file unchanged. CreateText
    ''' then replaces the content and WriteLine adds a trailing line break.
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
    ''' Any exception from the plain LoadFromFile, such as a missing file or bad XML, becomes False
    ''' plus the exception.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeFreieSucheSuchanfrageAntwort, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = typeFreieSucheSuchanfrageAntwort.LoadFromFile(fileName)
            LoadFromFile = true
        Catch e As System.Exception
            exception = e
            LoadFromFile = false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeFreieSucheSuchanfrageAntwort) As Boolean
        Dim ignoredException As System.Exception = Nothing
        Return typeFreieSucheSuchanfrageAntwort.LoadFromFile(fileName,obj,ignoredException)
    End Function
    
    ''' <summary>
    ''' FileMode.Open throws when the file is missing. The whole text is read and both streams are
    ''' closed before parsing. Disposing them again in Finally has no effect once they are closed.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As typeFreieSucheSuchanfrageAntwort
        Dim inputFile As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            inputFile = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(inputFile)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            inputFile.Close
            LoadFromFile = typeFreieSucheSuchanfrageAntwort.Deserialize(xmlString)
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
