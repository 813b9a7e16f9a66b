' Records a processing order as up to three single positions plus an open-ended list of further
' entries, each a plain string, and converts it to and from XML. The single positions are written
' only when they are non-empty, and the list is written as repeated elements. One shared
' XmlSerializer, built on first use, backs Serialize and Deserialize. The file methods wrap those
' two, and the ByRef overloads return False instead of throwing.
Option Strict Off
Option Explicit On

Imports System.Xml.Serialization
Imports System
Imports System.IO

''' <summary>
'''Bei mehreren Anträgen kann die Bearbeitungs-Reihenfolge angegeben werden.</summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.xjustiz.de")>  _
Public Class nachrichtzvstrvollstreckungsauftrag2600003FachdatenReihenfolgeDerAuftraege
    
    ''' <summary>
    ''' The positions are independent: nothing here requires reihenfolge1 to be filled before
    ''' reihenfolge2 or reihenfolge3. For example, setting only reihenfolge2 writes just the
    ''' reihenfolge.2 element.
    ''' </summary>
    Private mreihenfolge1 As String
    
    Private mreihenfolge2 As String
    
    Private mreihenfolge3 As String
    
    ''' <summary>
    ''' Holds the entries beyond the third position, and the class applies no count limit or
    ''' ordering check to them.
    ''' </summary>
    Private mweitereReihenfolge() As String
    
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    ''' <summary>
    ''' The element name reihenfolge.1 comes from this attribute, not from the property name, so
    ''' renaming the property leaves the XML unchanged.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("reihenfolge.1")>  _
    Public Property reihenfolge1() As String
        Get
            Return Me.mreihenfolge1
        End Get
        Set
            Me.mreihenfolge1 = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("reihenfolge.2")>  _
    Public Property reihenfolge2() As String
        Get
            Return Me.mreihenfolge2
        End Get
        Set
            Me.mreihenfolge2 = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("reihenfolge.3")>  _
    Public Property reihenfolge3() As String
        Get
            Return Me.mreihenfolge3
        End Get
        Set
            Me.mreihenfolge3 = value
        End Set
    End Property
    
    ''' <summary>
    ''' Each entry is written as its own weitereReihenfolge element with no enclosing list element.
    ''' A Nothing array writes none, and no ShouldSerialize method exists for this property.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("weitereReihenfolge")>  _
    Public Property weitereReihenfolge() As String()
        Get
            Return Me.mweitereReihenfolge
        End Get
        Set
            Me.mweitereReihenfolge = value
        End Set
    End Property
    
    ''' <summary>
    ''' Built on the first call and reused by every later Serialize and Deserialize call on this
    ''' class.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (nachrichtzvstrvollstreckungsauftrag2600003FachdatenReihenfolgeDerAuftraege._serializerXml Is Nothing) Then
                nachrichtzvstrvollstreckungsauftrag2600003FachdatenReihenfolgeDerAuftraege._serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrvollstreckungsauftrag2600003FachdatenReihenfolgeDerAuftraege))
            End If
            Return nachrichtzvstrvollstreckungsauftrag2600003FachdatenReihenfolgeDerAuftraege._serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Nothing and an empty string are both omitted, so an empty string in a position does not
    ''' survive a round trip and comes back as Nothing.
    ''' </summary>
    Public Overridable Function ShouldSerializereihenfolge1() As Boolean
        Return Not String.IsNullOrEmpty(Me.reihenfolge1)
    End Function
    
    ''' <summary>
    ''' Applies the same omission rule to the second position.
    ''' </summary>
    Public Overridable Function ShouldSerializereihenfolge2() As Boolean
        Return Not String.IsNullOrEmpty(Me.reihenfolge2)
    End Function
    
    Public Overridable Function ShouldSerializereihenfolge3() As Boolean
        Return Not String.IsNullOrEmpty(Me.reihenfolge3)
    End Function
    
    ''' <summary>
    ''' Returns the object as indented XML text, with two spaces per level and each attribute on a
    ''' new line, built in a memory buffer.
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
            nachrichtzvstrvollstreckungsauftrag2600003FachdatenReihenfolgeDerAuftraege.SerializerXml.Serialize(writer, Me)
            ' Rewinding is required, because the buffer position sits at the end after writing.
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            sr = New System.IO.StreamReader(ms)
            Serialize = sr.ReadToEnd
        Finally 
            ' Disposing the reader also closes the buffer, so the later Dispose on ms adds
            ' nothing. Each call is guarded in case the object was never created.
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
            If (Not (ms) Is Nothing) Then
                ms.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Resets obj and exception first, so after a False result obj is Nothing and exception holds
    ''' the cause.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenReihenfolgeDerAuftraege, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = nachrichtzvstrvollstreckungsauftrag2600003FachdatenReihenfolgeDerAuftraege.Deserialize(input)
            Deserialize = true
        Catch ex As System.Exception
            exception = ex
            Deserialize = false
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenReihenfolgeDerAuftraege) As Boolean
        Dim exception As System.Exception = Nothing
        Return nachrichtzvstrvollstreckungsauftrag2600003FachdatenReihenfolgeDerAuftraege.Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Parses a whole document with this class as root. Malformed text or a wrong root throws, and
    ''' a Nothing input fails in the StringReader constructor.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenReihenfolgeDerAuftraege
        Dim stringReader As System.IO.StringReader = Nothing
        Try 
            stringReader = New System.IO.StringReader(input)
            Return CType(nachrichtzvstrvollstreckungsauftrag2600003FachdatenReihenfolgeDerAuftraege.SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)),nachrichtzvstrvollstreckungsauftrag2600003FachdatenReihenfolgeDerAuftraege)
        Finally 
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Leaves the stream open; closing it is up to the caller.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenReihenfolgeDerAuftraege
        Return CType(nachrichtzvstrvollstreckungsauftrag2600003FachdatenReihenfolgeDerAuftraege.SerializerXml.Deserialize(s),nachrichtzvstrvollstreckungsauftrag2600003FachdatenReihenfolgeDerAuftraege)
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
    ''' Creates or overwrites the file and appends a line break after the XML text.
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
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenReihenfolgeDerAuftraege, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = nachrichtzvstrvollstreckungsauftrag2600003FachdatenReihenfolgeDerAuftraege.LoadFromFile(fileName)
            LoadFromFile = true
        Catch ex As System.Exception
            exception = ex
            LoadFromFile = false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenReihenfolgeDerAuftraege) As Boolean
        Dim exception As System.Exception = Nothing
        Return nachrichtzvstrvollstreckungsauftrag2600003FachdatenReihenfolgeDerAuftraege.LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Opens only an existing file. The text is read completely and the file closed before
    ''' Deserialize runs, and the Finally block releases the handles if reading fails partway.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenReihenfolgeDerAuftraege
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try 
            file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            LoadFromFile = nachrichtzvstrvollstreckungsauftrag2600003FachdatenReihenfolgeDerAuftraege.Deserialize(xmlString)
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
