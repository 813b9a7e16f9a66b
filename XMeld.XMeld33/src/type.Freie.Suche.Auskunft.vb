' Holds an ergebnisstatus and a list of person entries, and converts them to and from XML as
' type.FreieSuche.Auskunft. A single XmlSerializer, kept per class and created on first use,
' handles all reading and writing. Serialize renders the object into indented text, SaveToFile
' stores that text in a file, and LoadFromFile and the string and stream Deserialize overloads
' rebuild an instance. The ByRef overloads catch exceptions and signal failure through a Boolean
' and an exception parameter.
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO


''' <summary>
''' There is no XmlRoot attribute. The type name and namespace here describe the class where another
''' message contains it, as under the auskunft element of typeFreieSucheSuchanfrageAntwort.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.FreieSuche.Auskunft", [Namespace]:="http://www.osci.de/xmeld33")>  _
Public Class typeFreieSucheAuskunft
    
    Private mergebnisstatus As CodeDatenabrufErgebnisstatus
    
    Private mperson() As typeFreieSucheAbrufdaten
    
    ''' <summary>
    ''' Cached serializer for this class only. SerializerXml sets it on the first call and every
    ''' later call reuses it.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    Public Property ergebnisstatus() As CodeDatenabrufErgebnisstatus
        Get
            Return Me.mergebnisstatus
        End Get
        Set
            Me.mergebnisstatus = value
        End Set
    End Property
    
    ''' <summary>
    ''' Each array entry is written as its own person element, with no wrapper element around them.
    ''' A Nothing or empty array writes no person elements.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("person")>  _
    Public Property person() As typeFreieSucheAbrufdaten()
        Get
            Return Me.mperson
        End Get
        Set
            Me.mperson = value
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            ' The serializer is built only while the field is still empty, so construction happens
            ' once per class.
            If (typeFreieSucheAuskunft._serializerXml Is Nothing) Then
                typeFreieSucheAuskunft._serializerXml = (New System.Xml.Serialization.XmlSerializerFactory()).CreateSerializer(GetType(typeFreieSucheAuskunft))
            End If
            Return typeFreieSucheAuskunft._serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Lets XmlSerializer leave out ergebnisstatus when the field is Nothing. The person array has
    ''' no such method because the serializer already skips a Nothing array.
    ''' </summary>
    Public Overridable Function ShouldSerializeergebnisstatus() As Boolean
        Return Not (Object.Equals(Me.mergebnisstatus, Nothing))
    End Function
    
    ''' <summary>
    ''' The XML is written into a memory buffer with two-space indentation and attributes on
    ''' separate lines. The buffer is then rewound and read back as one string.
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
            typeFreieSucheAuskunft.SerializerXml.Serialize(writer,Me)
            ' Without going back to the start, the reader would begin at the end of the written
            ' data and return nothing.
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
    ''' obj and exception are cleared first, so a caller that gets False sees obj as Nothing and the
    ''' error in exception.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeFreieSucheAuskunft, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = typeFreieSucheAuskunft.Deserialize(input)
            Deserialize = true
        Catch e As System.Exception
            exception = e
            Deserialize = false
        End Try
    End Function
    
    ''' <summary>
    ''' Convenience form that drops the exception and keeps only the success flag.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeFreieSucheAuskunft) As Boolean
        Dim ignoredException As System.Exception = Nothing
        Return typeFreieSucheAuskunft.Deserialize(input,obj,ignoredException)
    End Function
    
    ''' <summary>
    ''' Lets parse errors, a wrong root element and a Nothing input reach the caller as exceptions.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As typeFreieSucheAuskunft
        Dim inputReader As StringReader = Nothing
        Try 
            inputReader = New StringReader(input)
            Deserialize = CType(typeFreieSucheAuskunft.SerializerXml.Deserialize(XmlReader.Create(inputReader)),typeFreieSucheAuskunft)
        Finally
            If (Not (inputReader) Is Nothing) Then
                inputReader.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Parses from the stream's current position and does not close s; the caller must close it.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As typeFreieSucheAuskunft
        Deserialize = CType(typeFreieSucheAuskunft.SerializerXml.Deserialize(s),typeFreieSucheAuskunft)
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
    ''' The object is serialized before the file is opened, so a failure leaves an existing file
    ''' unchanged. CreateText then overwrites the file and WriteLine ends it with a line break.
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
    ''' Any exception from the plain LoadFromFile, such as a missing file or invalid XML, becomes a
    ''' False result plus the exception.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeFreieSucheAuskunft, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = typeFreieSucheAuskunft.LoadFromFile(fileName)
            LoadFromFile = true
        Catch e As System.Exception
            exception = e
            LoadFromFile = false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeFreieSucheAuskunft) As Boolean
        Dim ignoredException As System.Exception = Nothing
        Return typeFreieSucheAuskunft.LoadFromFile(fileName,obj,ignoredException)
    End Function
    
    ''' <summary>
    ''' Opening with FileMode.Open fails if the file is missing. The whole text is read and both
    ''' streams are closed before Deserialize runs, and disposing them again in Finally has no
    ''' effect after Close.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As typeFreieSucheAuskunft
        Dim inputFile As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            inputFile = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(inputFile)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            inputFile.Close
            LoadFromFile = typeFreieSucheAuskunft.Deserialize(xmlString)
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
