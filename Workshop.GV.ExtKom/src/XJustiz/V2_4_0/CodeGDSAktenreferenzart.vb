' Binds the schema type Code.GDS.Aktenreferenzart to a subclass of Code and gives it round-trips
' through XmlSerializer. The constructor sets the inherited code-list URI and version, so every
' new object carries them unless a caller changes them. Serialize and SaveToFile run object to XML
' text to file. LoadFromFile and the string Deserialize run the other way, and the file path first
' reads the whole file into one string. All paths share one serializer held in a shared field and
' built on first use. The Boolean overloads wrap the throwing ones and report failure through
' ByRef outputs instead of an exception.
Option Strict Off
Option Explicit On

Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO
Imports System.Text
Imports System.ComponentModel

Namespace XJustiz.V2_4_0
''' <summary>
''' The attribute tells the serializer which schema type name and namespace to use for this class in
''' place of the VB class name.
''' </summary>
<Serializable(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([TypeName]:="Code.GDS.Aktenreferenzart", [Namespace]:="http://www.xjustiz.de")>  _
Public Class CodeGDSAktenreferenzart
    Inherits Code
    
    ''' <summary>
    ''' Shared by all instances and all static helpers of this class; it stays Nothing until
    ''' Serializer is first read.
    ''' </summary>
    Private Shared sSerializer As XmlSerializer
    
    '''<remarks/>
    Private Shared ReadOnly Property Serializer() As XmlSerializer
        Get
            ' The serializer is built on the first read and reused afterwards, so its setup cost
            ' is paid once per type rather than on each call. No lock guards this check, so
            ' concurrent first reads can each build one, and the last assignment is kept.
            If (sSerializer Is Nothing) Then
                sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(CodeGDSAktenreferenzart))
            End If
            Return sSerializer
        End Get
    End Property
    
    '''<remarks/>
    Overridable Shadows Function Serialize() As String
        ' HINWEIS: Zurzeit wird die Methode StreamReader verwendet, um den
        '          Stream zu lesen, da ein BOM, der auf UTF16 festgelegt ist, vom XmlSerializer verwendet wird
        '          zum Deserialisieren aus einem Stream nicht richtig gelesen werden kann.
        '
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Dim serial As String
        Try
            ' The XML is written to memory as bytes and then decoded back into a string by a
            ' StreamReader, which detects and strips a byte order mark at the start.
            ms = New MemoryStream
            ' Default settings mean UTF-8 output with an XML declaration and no indentation.
            Dim settings As XmlWriterSettings = New XmlWriterSettings
            Dim xmlOut As XmlWriter = System.Xml.XmlWriter.Create(ms, settings)
            Serializer.Serialize(xmlOut, Me)
            ' Writing leaves the position at the end of the stream. Without rewinding, ReadToEnd
            ' would return an empty string.
            ms.Seek(0, SeekOrigin.Begin)
            sr = New StreamReader(ms)
            serial = sr.ReadToEnd
            
        Finally
            ' The reader and the stream are disposed even when Serialize throws; the exception
            ' still propagates to the caller.
            If (Not (sr) Is Nothing) Then
                CType(sr, IDisposable).Dispose()
            End If
            If (Not (ms) Is Nothing) Then
                CType(ms, IDisposable).Dispose()
            End If
        End Try
        
        Return serial
    End Function
    
    '''<remarks/>
    Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGDSAktenreferenzart, ByRef exception As System.Exception) As Boolean
        ' The outputs are cleared first. On failure obj is Nothing and exception holds the cause;
        ' on success exception stays Nothing.
        exception = Nothing
        obj = Nothing
        
        Try
            obj = CodeGDSAktenreferenzart.Deserialize(input)
            Return True
            
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    '''<remarks/>
    Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGDSAktenreferenzart) As Boolean
        ' Same as the three-argument form, but the exception is discarded and only the Boolean
        ' reports success.
        Dim ex As System.Exception = Nothing
        Return Deserialize(input, obj, ex)
    End Function
    
    '''<remarks/>
    Shared Function Deserialize(ByVal input As String) As CodeGDSAktenreferenzart
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            ' Malformed XML or an unexpected root element makes the serializer throw
            ' InvalidOperationException with the parse error inside. A Nothing input fails in the
            ' StringReader constructor instead.
            Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(sr)),CodeGDSAktenreferenzart)
        Finally
            If (Not (sr) Is Nothing) Then
                CType(sr, IDisposable).Dispose()
            End If
        End Try
    End Function
    
    '''<remarks/>
    Shared Function Deserialize(ByVal s As Stream) As CodeGDSAktenreferenzart
        ' Reads from the caller's stream at its current position and does not close it. The
        ' serializer works out the encoding from the bytes.
        Return CType(Serializer.Deserialize(s),CodeGDSAktenreferenzart)
    End Function
    
    '''<remarks/>
    Overridable Shadows Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        
        Try
            ' SaveToFile is Overridable, so this call reaches a subclass override of the
            ' one-argument form.
            SaveToFile(fileName)
            Return true
        Catch e As System.Exception
            exception = e
            Return False
        End Try
    End Function
    
    '''<remarks/>
    Overridable Shadows Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            ' The XML is built before the file is opened, so a serialization error leaves an
            ' existing file untouched.
            Dim xml As String = Serialize
            
            ' (UTF-8 ist Standard bei .NET)
            '
            Dim file As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            ' CreateText creates the file or truncates an existing one and writes UTF-8. The
            ' target directory must already exist.
            sw = file.CreateText
            sw.WriteLine(xml)
            sw.Close
            
        Finally
            If (Not (sw) Is Nothing) Then
                CType(sw, IDisposable).Dispose()
            End If
        End Try
    End Sub
    
    '''<remarks/>
    Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSAktenreferenzart, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        
        Try
            obj = CodeGDSAktenreferenzart.LoadFromFile(fileName)
            Return True
            
        Catch e As System.Exception
            exception = e
            Return False
        End Try
    End Function
    
    '''<remarks/>
    Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSAktenreferenzart) As Boolean
        Dim ex As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, ex)
    End Function
    
    '''<remarks/>
    Shared Function LoadFromFile(ByVal fileName As String) As CodeGDSAktenreferenzart
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' FileMode.Open needs an existing file and throws FileNotFoundException otherwise.
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            ' mit StreamReader mögl. Konflikte mit dem Encoding vermeiden (per Deserialize nachgeschaut)
            sr = New StreamReader(fs)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            fs.Close
            ' Parsing goes through the string overload, so file input and string input are handled
            ' the same way.
            Return Deserialize(xmlString)
            
        Finally
            ' On the normal path the Close calls above have already released both handles. These
            ' Dispose calls cover an exception thrown while opening or reading.
            If (Not (fs) Is Nothing) Then
                CType(fs, IDisposable).Dispose()
            End If
            If (Not (sr) Is Nothing) Then
                CType(sr, IDisposable).Dispose()
            End If
        End Try
    End Function
    
    Public Sub New()
        MyBase.New
        ' Runs for each new object, including those the serializer creates while deserializing.
        ' Values present in the XML then replace these defaults.
        Me.listURI = "urn:xoev-de:xjustiz:codeliste:gds.aktenreferenzart"
        Me.listVersionID = "2.0"
    End Sub
End Class
End Namespace
