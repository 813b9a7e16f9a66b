' Holds one set of former given names together with their evidence data, and converts that object
' to and from indented XML text, either in memory or through a file. Both members are optional.
' Each is written only when its ShouldSerialize method returns True, which XmlSerializer checks by
' name. Every conversion goes through one shared serializer that is built the first time it is
' needed. The file methods reuse Serialize and Deserialize, and the Boolean overloads wrap the
' throwing ones so callers get a success flag and the caught exception instead.
Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO

''' <summary>
''' Frühere Vornamen, die ehemals rechtlich geführt worden sind.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.FruehereVornamenMitNachweisOhnePflichtangaben", [Namespace]:="http://www.osci.de/xmeld33")>  _
Public Class typeFruehereVornamenMitNachweisOhnePflichtangaben
    
    ''' <summary>
    ''' The former given names as a single AllgemeinerName value; left out of the XML when Nothing.
    ''' </summary>
    Public Property fruehereVornamen() As AllgemeinerName
        Get
            Return Me.mfruehereVornamen
        End Get
        Set
            Me.mfruehereVornamen = value
        End Set
    End Property
    
    ''' <summary>
    ''' The evidence data belonging to the former given names; left out of the XML when Nothing.
    ''' </summary>
    Public Property nachweisdaten() As typeNachweisdaten
        Get
            Return Me.mnachweisdaten
        End Get
        Set
            Me.mnachweisdaten = value
        End Set
    End Property
    
    Private mfruehereVornamen As AllgemeinerName
    
    Private mnachweisdaten As typeNachweisdaten
    
    ''' <summary>
    ''' Serializer shared by all instances of this class, filled lazily by SerializerXml.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    ''' <summary>
    ''' XmlSerializer finds this method by its name and omits the fruehereVornamen element when it
    ''' returns False, that is, when the field is Nothing.
    ''' </summary>
    Public Overridable Function ShouldSerializefruehereVornamen() As Boolean
        Return Not object.Equals(Me.mfruehereVornamen,Nothing)
    End Function
    
    Public Overridable Function ShouldSerializenachweisdaten() As Boolean
        Return Not object.Equals(Me.mnachweisdaten,Nothing)
    End Function
    
    ''' <summary>
    ''' Builds the serializer for this type on the first call and returns the stored instance on
    ''' later calls, so the build cost is paid once in normal use.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (typeFruehereVornamenMitNachweisOhnePflichtangaben._serializerXml Is Nothing) Then
                typeFruehereVornamenMitNachweisOhnePflichtangaben._serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typeFruehereVornamenMitNachweisOhnePflichtangaben))
            End If
            Return typeFruehereVornamenMitNachweisOhnePflichtangaben._serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Writes the object into a memory buffer with two-space indentation and each attribute on its
    ''' own line, then reads the whole buffer back as one string.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim writer As StreamReader = Nothing
        Dim memory As MemoryStream = Nothing
        Try
            memory = New MemoryStream
            Dim settings As New XmlWriterSettings()
            settings.Indent = true
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = true
            Dim xmlOut As XmlWriter = XmlWriter.Create(memory, settings)
            SerializerXml.Serialize(xmlOut, Me)
            ' Writing leaves the position at the end of the buffer; without rewinding to the
            ' start, ReadToEnd would return an empty string.
            memory.Seek(0, SeekOrigin.Begin)
            writer = New StreamReader(memory)
            Serialize = writer.ReadToEnd
        Finally
            If (Not (writer) Is Nothing) Then
                writer.Dispose
            End If
            If (Not (memory) Is Nothing) Then
                memory.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Never lets an exception escape. obj and exception are cleared first, so on failure obj stays
    ''' Nothing, exception holds the cause and the result is False.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeFruehereVornamenMitNachweisOhnePflichtangaben, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = Deserialize(input)
            Deserialize = true
        Catch ex As System.Exception
            exception = ex
            Deserialize = false
        End Try
    End Function
    
    ''' <summary>
    ''' Behaves like the three-argument overload but drops the caught exception, leaving only the
    ''' True/False result.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeFruehereVornamenMitNachweisOhnePflichtangaben) As Boolean
        Dim ex As System.Exception = Nothing
        Return Deserialize(input, obj, ex)
    End Function
    
    ''' <summary>
    ''' Throws whatever the reader or serializer throws, for example on malformed XML or a root
    ''' element that does not match this type; the StringReader is disposed either way.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As typeFruehereVornamenMitNachweisOhnePflichtangaben
        Dim reader As StringReader = Nothing
        Try
            reader = New StringReader(input)
            Deserialize = CType(typeFruehereVornamenMitNachweisOhnePflichtangaben.SerializerXml.Deserialize(XmlReader.Create(reader)),typeFruehereVornamenMitNachweisOhnePflichtangaben)
        Finally
            If (Not (reader) Is Nothing) Then
                reader.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Reads from the caller's stream at its current position and does not close it, so the stream
    ''' stays owned by the caller.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As typeFruehereVornamenMitNachweisOhnePflichtangaben
        Deserialize = CType(typeFruehereVornamenMitNachweisOhnePflichtangaben.SerializerXml.Deserialize(s),typeFruehereVornamenMitNachweisOhnePflichtangaben)
    End Function
    
    ''' <summary>
    ''' Wraps SaveToFile so that a failure comes back as False plus the exception instead of being
    ''' thrown.
    ''' </summary>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            SaveToFile = true
        Catch e As System.Exception
            exception = e
            SaveToFile = false
        End Try
    End Function
    
    ''' <summary>
    ''' Serialize runs before the file is opened, so if serialization fails any existing file is
    ''' left untouched. Otherwise CreateText creates or overwrites the file, and WriteLine adds a
    ''' line break after the XML.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim fileWriter As StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize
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
    ''' Failure-safe wrapper: obj is Nothing and exception is set whenever the file cannot be
    ''' opened, read or parsed.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeFruehereVornamenMitNachweisOhnePflichtangaben, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            LoadFromFile = true
        Catch ex As System.Exception
            exception = ex
            LoadFromFile = false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeFruehereVornamenMitNachweisOhnePflichtangaben) As Boolean
        Dim ex As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, ex)
    End Function
    
    ''' <summary>
    ''' FileMode.Open throws if the file does not exist. The whole text is read and both readers are
    ''' closed before parsing, so the file is no longer held while deserializing.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As typeFruehereVornamenMitNachweisOhnePflichtangaben
        Dim inputFile As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            inputFile = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(inputFile)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            inputFile.Close
            LoadFromFile = typeFruehereVornamenMitNachweisOhnePflichtangaben.Deserialize(xmlString)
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
