Imports System
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization


<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.GDS.Vertraulichkeitsstufe.Typ3", [Namespace]:="http://www.xjustiz.de")>  _
Public Class CodeGDSVertraulichkeitsstufeTyp3
    Inherits Code
    
    ''' <summary>
    ''' Shared by every instance of the class, and Nothing until SerializerXml is first read.
    ''' </summary>
    Private Shared _serializerXml As  _
    System.Xml.Serialization.XmlSerializer
    
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            ' The serializer is created on first use and then reused, because building an
            ' XmlSerializer for a type is costly.
            If (CodeGDSVertraulichkeitsstufeTyp3._serializerXml Is Nothing) Then
                CodeGDSVertraulichkeitsstufeTyp3._serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(CodeGDSVertraulichkeitsstufeTyp3))
            End If
            Return CodeGDSVertraulichkeitsstufeTyp3._serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Shadows hides any member of Code with the same name, so a call through a reference typed as
    ''' Code does not reach this method.
    ''' </summary>
    Public Overridable Shadows Function Serialize() As String
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Dim result As String
        Try
            ms = New MemoryStream()
            Dim xws As XmlWriterSettings = New XmlWriterSettings()
            xws.Indent = true
            xws.IndentChars = "  "
            xws.NewLineOnAttributes = true
            ' Two-space indentation and one attribute per line shape the text that Serialize
            ' returns and SaveToFile writes to disk.
            Dim xw As XmlWriter = XmlWriter.Create(ms, xws)
            CodeGDSVertraulichkeitsstufeTyp3.SerializerXml.Serialize(xw, Me)
            ' After writing, the stream position sits at the end, so without this rewind ReadToEnd
            ' would return an empty string.
            ms.Seek(0,SeekOrigin.Begin)
            sr = New StreamReader(ms)
            result = sr.ReadToEnd()
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
            If (Not (ms) Is Nothing) Then
                ms.Dispose
            End If
        End Try
        Return result
    End Function
    
    ''' <summary>
    ''' Never throws. Both ByRef arguments are cleared first, so on failure obj is Nothing,
    ''' exception holds the cause and the result is False.
    ''' </summary>
    Overloads Public Shared Function Deserialize(ByVal input As String, byRef obj As CodeGDSVertraulichkeitsstufeTyp3, byRef exception As  _
            Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = CodeGDSVertraulichkeitsstufeTyp3.Deserialize(input)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Calls the three-argument form and drops the exception, so only the Boolean result shows
    ''' whether parsing worked.
    ''' </summary>
    Overloads Public Shared Function Deserialize(ByVal input As String, byRef obj As CodeGDSVertraulichkeitsstufeTyp3) As Boolean
        Dim exception As Exception = Nothing
        Return CodeGDSVertraulichkeitsstufeTyp3.Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Throws when input is Nothing or is not XML the serializer accepts for this type; callers who
    ''' want a Boolean instead use the overloads above.
    ''' </summary>
    Overloads Public Shared Function Deserialize(ByVal input As String) As CodeGDSVertraulichkeitsstufeTyp3
        Dim sr As StringReader = Nothing
        Dim result As CodeGDSVertraulichkeitsstufeTyp3
        Try
            sr = New StringReader(input)
            result = CType(CodeGDSVertraulichkeitsstufeTyp3.SerializerXml.Deserialize(XmlReader.Create(sr)),CodeGDSVertraulichkeitsstufeTyp3)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
        Return result
    End Function
    
    ''' <summary>
    ''' Reads from the stream's current position and neither rewinds nor disposes it, so the caller
    ''' keeps ownership of the stream.
    ''' </summary>
    Overloads Public Shared Function Deserialize(ByVal s As Stream) As CodeGDSVertraulichkeitsstufeTyp3
        Return CType(CodeGDSVertraulichkeitsstufeTyp3.SerializerXml.Deserialize(s),CodeGDSVertraulichkeitsstufeTyp3)
    End Function
    
    Public Overridable Shadows Function SaveToFile(ByVal fileName As String, byRef exception As  _
            Exception) As Boolean
        exception = Nothing
        Try
            Me.SaveToFile(fileName)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' FileInfo.CreateText creates the file or overwrites an existing one, and WriteLine adds a
    ''' line break after the XML text.
    ''' </summary>
    Public Overridable Shadows Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            Dim data As String = Me.Serialize()
            Dim info As FileInfo = New FileInfo(fileName)
            sw = info.CreateText
            sw.WriteLine(data)
            sw.Close
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose
            End If
        End Try
    End Sub
    
    Overloads Public Shared Function LoadFromFile(ByVal fileName As String, byRef obj As CodeGDSVertraulichkeitsstufeTyp3, byRef exception As  _
            Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = CodeGDSVertraulichkeitsstufeTyp3.LoadFromFile(fileName)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Overloads Public Shared Function LoadFromFile(ByVal fileName As String, byRef obj As CodeGDSVertraulichkeitsstufeTyp3) As Boolean
        Dim exception As Exception = Nothing
        Return CodeGDSVertraulichkeitsstufeTyp3.LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' FileMode.Open needs an existing file. The text is read in full and both streams are closed
    ''' before parsing, so the file is released while Deserialize runs. The Finally block covers a
    ''' read that throws before the Close calls.
    ''' </summary>
    Overloads Public Shared Function LoadFromFile(ByVal fileName As String) As CodeGDSVertraulichkeitsstufeTyp3
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Dim result As CodeGDSVertraulichkeitsstufeTyp3
        Try
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            result = CodeGDSVertraulichkeitsstufeTyp3.Deserialize(xmlString)
        Finally
            If (Not (fs) Is Nothing) Then
                fs.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
        Return result
    End Function
End Class
