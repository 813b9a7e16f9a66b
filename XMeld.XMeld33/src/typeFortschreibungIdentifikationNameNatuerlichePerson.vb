' Derives from typeNameNatuerlichePerson without adding data and exists as its own XML type, with
' its own cached serializer and its own string and file conversion methods. Every conversion
' method is declared Overloads with the same signature as its base counterpart, so it hides the
' base member instead of overriding it. A call made through a variable of this class uses this
' class's serializer. The same object reached through a typeNameNatuerlichePerson variable goes
' through the base serializer, which accepts it because the base class lists this class in an
' XmlInclude attribute.
Option Strict On
Option Explicit On

Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO


''' <summary>
'''Name einer natürlichen Person (unstrukturierte und strukturierte Form)
'''Als „strukturierter Name“ kann nur ein unstrukturierter Name abgebildet werden.
'''Für den Start ist die Struktur des Namens vorgegeben.
'''  A_050008, A_050009
'''</summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute("type.Fortschreibung.Identifikation.NameNatuerlichePerson", Namespace:="http://www.osci.de/xmeld33")>  _
Public Class typeFortschreibungIdentifikationNameNatuerlichePerson
    Inherits typeNameNatuerlichePerson
    
    ''' <summary>
    ''' Kept separate from the base class's cached serializer because it is built for this class. It
    ''' is created on first use and then shared by all instances of this class.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(typeFortschreibungIdentifikationNameNatuerlichePerson))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Declared Overloads rather than Overrides, so base methods that call Me.Serialize, such as
    ''' the base SaveToFile, still reach the base version and the base serializer.
    ''' </summary>
    Public Overloads Overridable Function Serialize() As String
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
            ' Rewinds because writing left the position at the end of the stream, where ReadToEnd
            ' would find nothing.
            m.Seek(0, SeekOrigin.Begin)
            r = New StreamReader(m)
            Return r.ReadToEnd()
        Finally
            If (Not (r) Is Nothing) Then r.Dispose()
            If (Not (m) Is Nothing) Then m.Dispose()
        End Try
    End Function
    
    ''' <summary>
    ''' Resets obj and exception before trying, so a failed parse returns False with obj set to
    ''' Nothing and exception holding the cause.
    ''' </summary>
    Public Overloads Shared Function Deserialize(input As String, ByRef obj As typeFortschreibungIdentifikationNameNatuerlichePerson, ByRef exception As System.Exception) As Boolean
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
    
    Public Overloads Shared Function Deserialize(input As String, ByRef obj As typeFortschreibungIdentifikationNameNatuerlichePerson) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Calls from the Boolean overloads resolve to this overload, not the base one, so the result
    ''' is typed as this class. A Nothing input or malformed XML throws.
    ''' </summary>
    Public Overloads Shared Function Deserialize(input As String) As typeFortschreibungIdentifikationNameNatuerlichePerson
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            Return CType(SerializerXml.Deserialize(xmlreader.Create(sr)), typeFortschreibungIdentifikationNameNatuerlichePerson)
        Finally
            If (Not (sr) Is Nothing) Then sr.Dispose()
        End Try
    End Function
    
    ''' <summary>
    ''' Starts at the stream's current position and does not close the stream, so disposing it is
    ''' left to the caller.
    ''' </summary>
    Public Overloads Shared Function Deserialize(s As Stream) As typeFortschreibungIdentifikationNameNatuerlichePerson
        Return CType(SerializerXml.Deserialize(s), typeFortschreibungIdentifikationNameNatuerlichePerson)
    End Function
    
    Public Overloads Overridable Function SaveToFile(fileName As String, ByRef exception As System.Exception) As Boolean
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
    ''' Serializes first and only then creates or truncates the file, so a serialization error
    ''' leaves an existing file unchanged.
    ''' </summary>
    Public Overloads Overridable Sub SaveToFile(fileName As String)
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
    
    Public Overloads Shared Function LoadFromFile(fileName As String, ByRef obj As typeFortschreibungIdentifikationNameNatuerlichePerson, ByRef exception As System.Exception) As Boolean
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
    
    Public Overloads Shared Function LoadFromFile(fileName As String, ByRef obj As typeFortschreibungIdentifikationNameNatuerlichePerson) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' The file must already exist. Its text is read completely, and both streams are closed before
    ''' Deserialize(String) parses it.
    ''' </summary>
    Public Overloads Shared Function LoadFromFile(fileName As String) As typeFortschreibungIdentifikationNameNatuerlichePerson
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim xml As String = sr.ReadToEnd
            sr.Close
            fs.Close
            Return Deserialize(xml)
        Finally
            ' Repeats the disposal done by the explicit Close calls; this matters only when an
            ' exception skipped those calls.
            If (Not (fs) Is Nothing) Then fs.Dispose()
            If (Not (sr) Is Nothing) Then sr.Dispose()
        End Try
    End Function
End Class
