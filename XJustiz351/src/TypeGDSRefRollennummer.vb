' Wraps a single refrollennummer string, written as the ref.rollennummer element, and converts it
' to and from XML text or files. Unlike the nested seat, designation and legal-form types, it
' declares the named XML type Type.GDS.Ref.Rollennummer. Serialize and SaveToFile produce XML, and
' LoadFromFile and the Deserialize overloads read it back through one shared serializer created on
' first use.
Imports System.Xml.Serialization
Imports System.IO
Imports System.Xml

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xjustiz.de", TypeName:="Type.GDS.Ref.Rollennummer")>  _
Public Class TypeGDSRefRollennummer
    
    Private mrefrollennummer As String
    
    ''' <summary>
    ''' The attribute supplies the dotted XML name, which a Visual Basic property name cannot
    ''' contain. Changing it changes which element is read and written.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("ref.rollennummer")>  _
    Public Property refrollennummer() As String
        Get
            Return Me.mrefrollennummer
        End Get
        Set
            Me.mrefrollennummer = value
        End Set
    End Property
    
    ''' <summary>
    ''' Created on the first call and then kept for all instances of this class.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeGDSRefRollennummer))
            End If
            Return _serializerXml
        End Get
    End Property

    Private Shared _serializerXml As XmlSerializer

    ''' <summary>
    ''' An instance whose refrollennummer is Nothing or "" serializes to a root element with no
    ''' child, and reading that back gives Nothing.
    ''' </summary>
    Public Overridable Function ShouldSerializerefrollennummer() As Boolean
        Return Not String.IsNullOrEmpty(refrollennummer)
    End Function

    ''' <summary>
    ''' Uses two-space indentation and one attribute per line. The XML is written to a memory stream
    ''' and then decoded into the returned string.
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
            ' Rewinding is required. Otherwise the reader starts past the written data and returns
            ' an empty string.
            memoryStream.Seek(0, SeekOrigin.Begin)

            streamReader = New StreamReader(memoryStream)
            Serialize = streamReader.ReadToEnd

        Finally

            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose()
            End If
            If (Not (memoryStream) Is Nothing) Then
                memoryStream.Dispose()
            End If

        End Try
    End Function

    ''' <summary>
    ''' Clears obj and exception first, then reports failure as False with the exception instead of
    ''' throwing.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSRefRollennummer, ByRef exception As [Exception]) As Boolean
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


    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSRefRollennummer) As Boolean
        Dim exception As [Exception] = Nothing
        Return Deserialize(input, obj, exception)
    End Function


    ''' <summary>
    ''' Throws for malformed XML, for a root element of another type and for Nothing input. The
    ''' Boolean overloads turn these into False.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As TypeGDSRefRollennummer
        Dim stringReader As StringReader = Nothing
        Try

            stringReader = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)), TypeGDSRefRollennummer)
        Finally

            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose()
            End If

        End Try
    End Function

    ''' <summary>
    ''' The stream stays open; disposing it is left to the caller.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As TypeGDSRefRollennummer
        Return CType(SerializerXml.Deserialize(s), TypeGDSRefRollennummer)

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
    ''' Serializes before opening the file, so a failure at that step keeps the old file. CreateText
    ''' overwrites any existing content, and WriteLine adds a trailing newline.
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

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSRefRollennummer, ByRef exception As [Exception]) As Boolean
        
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

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSRefRollennummer) As Boolean
      
        Dim exception As [Exception] = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Reads the file fully and closes it before parsing, so the handle is released even when the
    ''' content turns out to be invalid.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeGDSRefRollennummer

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
