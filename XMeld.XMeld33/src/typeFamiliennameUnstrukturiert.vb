' Holds two optional values of type AllgemeinerName, nachname and nachnamepass, and converts the
' object to and from XML text with XmlSerializer. Every conversion uses one serializer that is
' cached in a shared field and built on first use. SaveToFile writes the output of Serialize to
' disk, followed by a line break. LoadFromFile reads the whole file into a string and passes it to
' Deserialize(String). The Boolean overloads of Deserialize, SaveToFile and LoadFromFile wrap the
' throwing versions and report failure through the return value and ByRef arguments.
Option Strict On
Option Explicit On

Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO


''' <summary>
'''Familienname, unstrukturiert
'''</summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute("type.FamiliennameUnstrukturiert", Namespace:="http://www.osci.de/xmeld33")>  _
Public Class typeFamiliennameUnstrukturiert
    
    ''' <summary>
    ''' Stays Nothing until it is set, and while it is Nothing ShouldSerializenachname keeps its
    ''' element out of the output.
    ''' </summary>
    Private mnachname As AllgemeinerName
    
    Private mnachnamepass As AllgemeinerName
    
    Public Property nachname As AllgemeinerName
        Get
            Return Me.mnachname
        End Get
        Set
            Me.mnachname = Value
        End Set
    End Property
    
    Public Property nachnamepass As AllgemeinerName
        Get
            Return Me.mnachnamepass
        End Get
        Set
            Me.mnachnamepass = Value
        End Set
    End Property
    
    ''' <summary>
    ''' Shared by all instances of this class and created lazily by SerializerXml, so it stays
    ''' Nothing until the first serialize or deserialize call.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            ' Building an XmlSerializer is costly, so it is built once for this type and every
            ' later call returns the same instance.
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(typeFamiliennameUnstrukturiert))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' XmlSerializer calls a method named ShouldSerialize plus the property name and skips the
    ''' element when it returns False, so a Nothing field writes no element instead of an empty one.
    ''' </summary>
    Public Overridable Function ShouldSerializenachname() As Boolean
        Return Not Object.Equals(Me.mnachname, Nothing)
    End Function
    
    Public Overridable Function ShouldSerializenachnamepass() As Boolean
        Return Not Object.Equals(Me.mnachnamepass, Nothing)
    End Function
    
    ''' <summary>
    ''' Builds indented XML in memory, with two spaces per nesting level and each attribute on its
    ''' own line, then reads the bytes back as a string.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim r As StreamReader = Nothing
        Dim m As MemoryStream = Nothing
        
        Try
            
            m = New MemoryStream
            
            Dim xws As XmlWriterSettings = New XmlWriterSettings
            xws.Indent = True
            xws.IndentChars = "  "
            xws.NewLineOnAttributes = True
            
            Dim xw As XmlWriter = xmlwriter.Create(m, xws)
            SerializerXml.Serialize(xw, Me)
            ' Writing leaves the stream positioned at its end, so without this rewind ReadToEnd
            ' would return an empty string.
            m.Seek(0, SeekOrigin.Begin)
            r = New StreamReader(m)
            Return r.ReadToEnd()
        Finally
            ' Disposing the reader also closes the memory stream, so the second Dispose call has
            ' no further effect.
            If (Not (r) Is Nothing) Then r.Dispose()
            If (Not (m) Is Nothing) Then m.Dispose()
        End Try
    End Function
    
    ''' <summary>
    ''' Both outputs are reset first, so on failure obj is Nothing and exception holds the cause,
    ''' and no value the caller passed in survives.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As typeFamiliennameUnstrukturiert, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    ''' <summary>
    ''' Discards the exception, so the caller learns only whether parsing succeeded.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As typeFamiliennameUnstrukturiert) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' A Nothing input throws ArgumentNullException from StringReader, and malformed XML or an
    ''' unexpected root element throws InvalidOperationException from the serializer; both reach the
    ''' caller.
    ''' </summary>
    Public Shared Function Deserialize(input As String) As typeFamiliennameUnstrukturiert
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            Return CType(SerializerXml.Deserialize(xmlreader.Create(sr)), typeFamiliennameUnstrukturiert)
        Finally
            If (Not (sr) Is Nothing) Then sr.Dispose()
        End Try
    End Function
    
    ''' <summary>
    ''' Reads from the stream's current position and leaves the stream open, so the caller remains
    ''' responsible for disposing it.
    ''' </summary>
    Public Shared Function Deserialize(s As Stream) As typeFamiliennameUnstrukturiert
        Return CType(SerializerXml.Deserialize(s), typeFamiliennameUnstrukturiert)
    End Function
    
    Public Overridable Function SaveToFile(fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            Me.SaveToFile(fileName)
            Return True
        Catch e As System.Exception
            exception = e
            Return False
        End Try
    End Function
    
    ''' <summary>
    ''' Serialization finishes before the file is opened, so a serialization error leaves any
    ''' existing file unchanged. CreateText then creates the file or truncates an existing one.
    ''' </summary>
    Public Overridable Sub SaveToFile(fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            Dim xml As String = Me.Serialize
            
            Dim fi As FileInfo = New FileInfo(fileName)
            sw = fi.CreateText
            sw.WriteLine(xml)
            sw.Close
        Finally
            If (Not (sw) Is Nothing) Then sw.Dispose()
        End Try
    End Sub
    
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As typeFamiliennameUnstrukturiert, ByRef exception As System.Exception) As Boolean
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
    
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As typeFamiliennameUnstrukturiert) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' FileMode.Open requires the file to exist, and a missing file throws FileNotFoundException.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String) As typeFamiliennameUnstrukturiert
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim xml As String = sr.ReadToEnd
            sr.Close
            ' Both streams are closed before parsing, so the file is released even if Deserialize
            ' then throws.
            fs.Close
            Return Deserialize(xml)
        Finally
            If (Not (fs) Is Nothing) Then fs.Dispose()
            If (Not (sr) Is Nothing) Then sr.Dispose()
        End Try
    End Function
End Class
