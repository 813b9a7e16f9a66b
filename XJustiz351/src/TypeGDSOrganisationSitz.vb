' Describes an organisation's seat as ort, postleitzahl and a coded staat, and converts it to and
' from XML text or files. It is the unnamed element type of the sitz array in TypeGDSOrganisation,
' where each instance becomes one sitz element. All three members are optional on output: the
' ShouldSerialize functions drop the strings when they are Nothing or empty, and staat when it
' equals Nothing.
Imports System.Xml.Serialization
Imports System.IO
Imports System.Xml

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeGDSOrganisationSitz
    
    Private mort As String
    
    ''' <summary>
    ''' Kept as a string so leading zeros survive: "01234" is written and read back unchanged,
    ''' whereas a numeric type would turn it into 1234.
    ''' </summary>
    Private mpostleitzahl As String
    
    Private mstaat As CodeGDSStaatenTyp3
    
    Public Property ort() As String
        Get
            Return Me.mort
        End Get
        Set
            Me.mort = value
        End Set
    End Property
    
    Public Property postleitzahl() As String
        Get
            Return Me.mpostleitzahl
        End Get
        Set
            Me.mpostleitzahl = value
        End Set
    End Property
    
    Public Property staat() As CodeGDSStaatenTyp3
        Get
            Return Me.mstaat
        End Get
        Set
            Me.mstaat = value
        End Set
    End Property
    
    ''' <summary>
    ''' Built on first access and stored in the shared field, so every later serialization reuses
    ''' the same instance.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeGDSOrganisationSitz))
            End If
            Return _serializerXml
        End Get
    End Property

    Private Shared _serializerXml As XmlSerializer

    Public Overridable Function ShouldSerializestaat() As Boolean
        Return Not Object.Equals(mstaat, Nothing)
    End Function

    ''' <summary>
    ''' With ort = "" and postleitzahl = Nothing, neither element is written. After a round trip
    ''' both properties are Nothing.
    ''' </summary>
    Public Overridable Function ShouldSerializeort() As Boolean
        Return Not String.IsNullOrEmpty(ort)
    End Function

    Public Overridable Function ShouldSerializepostleitzahl() As Boolean
        Return Not String.IsNullOrEmpty(postleitzahl)
    End Function

    ''' <summary>
    ''' Writes indented XML into a memory stream and reads it back as a string. Each attribute is
    ''' placed on its own line.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim streamReader As StreamReader = Nothing
        Dim memoryStream As MemoryStream = Nothing

        Try
            memoryStream = New MemoryStream()
            Dim settings As New XmlWriterSettings()
            settings.Indent = True
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = True

            Dim writer As XmlWriter = XmlWriter.Create(memoryStream, settings)

            SerializerXml.Serialize(writer, Me)
            ' The position sits at the end after writing. Rewinding makes ReadToEnd return the
            ' whole document.
            memoryStream.Seek(0, SeekOrigin.Begin)

            streamReader = New StreamReader(memoryStream)
            Serialize = streamReader.ReadToEnd

        Finally

            ' The reader's Dispose closes the memory stream too, so the second Dispose has nothing
            ' left to release.
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose()
            End If
            If (Not (memoryStream) Is Nothing) Then
                memoryStream.Dispose()
            End If

        End Try
    End Function

    ''' <summary>
    ''' Both outputs are cleared before parsing, so on failure the caller sees obj Nothing, the
    ''' exception set and False.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSOrganisationSitz, ByRef exception As [Exception]) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = Deserialize(input)
            Return True
        Catch excp As [Exception]
            exception = excp
        End Try
        Return False
    End Function


    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSOrganisationSitz) As Boolean
        Dim exception As [Exception] = Nothing
        Return Deserialize(input, obj, exception)
    End Function


    ''' <summary>
    ''' Elements absent from the input keep their default Nothing. Invalid XML throws to the caller.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As TypeGDSOrganisationSitz
        Dim stringReader As StringReader = Nothing
        Try

            stringReader = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)), TypeGDSOrganisationSitz)
        Finally

            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose()
            End If

        End Try
    End Function

    ''' <summary>
    ''' Parses from the stream's current position and leaves the stream open for the caller to
    ''' dispose.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As TypeGDSOrganisationSitz
        Return CType(SerializerXml.Deserialize(s), TypeGDSOrganisationSitz)

    End Function

    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As [Exception]) As Boolean
       
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch e As [Exception]
            exception = e
        End Try
        Return False
    End Function

    ''' <summary>
    ''' The XML is complete before CreateText truncates an existing file, so a serialization error
    ''' never leaves an empty file behind. The written file ends with an extra newline from
    ''' WriteLine.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)

        Dim streamWriter As StreamWriter = Nothing
        Try

            Dim xmlString As String = Serialize()

            Dim xmlFile = New FileInfo(fileName)

            streamWriter = xmlFile.CreateText()
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()

        Finally

            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose()
            End If

        End Try
    End Sub

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSOrganisationSitz, ByRef exception As [Exception]) As Boolean
        
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return True
        Catch e As [Exception]
            exception = e
        End Try
        Return False
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSOrganisationSitz) As Boolean
      
        Dim exception As [Exception] = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Reads the whole file into memory and closes it, then parses the text. A missing file fails
    ''' at FileMode.Open with FileNotFoundException.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeGDSOrganisationSitz

        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString = sr.ReadToEnd()
            sr.Close()
            file.Close()

            Return Deserialize(xmlString)
        Finally
            If (Not (file) Is Nothing) Then
                file.Dispose()
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If

        End Try
    End Function
End Class
