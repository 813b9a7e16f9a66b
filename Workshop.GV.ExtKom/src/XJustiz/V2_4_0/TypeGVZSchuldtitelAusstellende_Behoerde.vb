' Models an anonymous XML type whose content is a choice of one element: gericht carrying a
' CodeGDSGerichte, or sonstige carrying text. The single Item property holds whichever applies.
' When writing, XmlSerializer picks the element name from the runtime type of Item, and when
' reading it picks the type from the element name. ShouldSerializeItem leaves the element out when
' Item is Nothing. The string, file and ByRef-result helpers match the Code subclasses above and
' use a lazily built shared serializer. This class has no base type, so its members are plain
' Overridable with no Shadows.
Option Strict Off
Option Explicit On

Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO

Namespace XJustiz.V2_4_0
''' <summary>
''' AnonymousType means the schema defines this type inline inside its parent element, so it has no
''' type name of its own.
''' </summary>
<Serializable(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeGVZSchuldtitelAusstellende_Behoerde
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("gericht", GetType(CodeGDSGerichte)),  _
     System.Xml.Serialization.XmlElementAttribute("sonstige", GetType(String))>  _
    Public Property Item() As Object
        Get
            ' The value returned is either a CodeGDSGerichte or a String, depending on which
            ' element was read, or Nothing when neither was present or set.
            Return Me.mitem
        End Get
        Set
            ' A CodeGDSGerichte is written as a gericht element and a String as a sonstige
            ' element. Any other type matches neither mapping, so Serialize throws
            ' InvalidOperationException.
            Me.mitem = value
            ' Records that Item was assigned, including an assignment of Nothing.
            Me._shouldSerializeItem = true
        End Set
    End Property
    
    'Boolean-Variable, die angibt, ob die Eigenschaft "Item" serialisiert werden soll.
    Private _shouldSerializeItem As Boolean
    
    ''' <summary>
    ''' Backing store for Item, typed Object because the choice allows two unrelated types.
    ''' </summary>
    Private mitem As Object
    
    ''' <summary>
    ''' One serializer per type, shared by all instances and static helpers; Nothing until
    ''' Serializer is first read.
    ''' </summary>
    Private Shared sSerializer As XmlSerializer
    
    '''<remarks/>
    Private Shared ReadOnly Property Serializer() As XmlSerializer
        Get
            ' The serializer is built on the first read and then reused. No lock guards the check,
            ' so concurrent first reads may each build one.
            If (sSerializer Is Nothing) Then
                sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(TypeGVZSchuldtitelAusstellende_Behoerde))
            End If
            Return sSerializer
        End Get
    End Property
    
    '''<remarks/>
    Overridable Function ShouldSerializeItem() As Boolean
        ' XmlSerializer calls this through its ShouldSerialize naming convention before writing
        ' Item. Object.Equals against Nothing is True only for a null reference, so any assigned
        ' value is written and Nothing writes no element.
        Return Not(Object.Equals(Me.mitem, Nothing))
    End Function
    
    '''<remarks/>
    Overridable Function Serialize() As String
        ' HINWEIS: Zurzeit wird die Methode StreamReader verwendet, um den
        '          Stream zu lesen, da ein BOM, der auf UTF16 festgelegt ist, vom XmlSerializer verwendet wird
        '          zum Deserialisieren aus einem Stream nicht richtig gelesen werden kann.
        '
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Dim serial As String
        Try
            ' Serialization goes into a memory buffer as UTF-8 bytes, which a StreamReader decodes
            ' into the returned string after removing a leading byte order mark.
            ms = New MemoryStream
            ' Default settings mean an XML declaration, UTF-8 encoding and no indentation.
            Dim settings As XmlWriterSettings = New XmlWriterSettings
            Dim xmlOut As XmlWriter = System.Xml.XmlWriter.Create(ms, settings)
            Serializer.Serialize(xmlOut, Me)
            ' The write leaves the position at the end, so the stream must be rewound or the read
            ' would return an empty string.
            ms.Seek(0, SeekOrigin.Begin)
            sr = New StreamReader(ms)
            serial = sr.ReadToEnd
            
        Finally
            ' The reader and the buffer are released whether or not serialization throws.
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
    Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGVZSchuldtitelAusstellende_Behoerde, ByRef exception As System.Exception) As Boolean
        ' The outputs are reset first. A False result always comes with obj as Nothing and the
        ' cause in exception.
        exception = Nothing
        obj = Nothing
        
        Try
            obj = TypeGVZSchuldtitelAusstellende_Behoerde.Deserialize(input)
            Return True
            
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    '''<remarks/>
    Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGVZSchuldtitelAusstellende_Behoerde) As Boolean
        ' Only the Boolean reaches the caller; the captured exception is dropped.
        Dim ex As System.Exception = Nothing
        Return Deserialize(input, obj, ex)
    End Function
    
    '''<remarks/>
    Shared Function Deserialize(ByVal input As String) As TypeGVZSchuldtitelAusstellende_Behoerde
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            ' Malformed input, an unexpected root element, or a choice element other than gericht
            ' or sonstige makes the serializer throw InvalidOperationException.
            Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(sr)),TypeGVZSchuldtitelAusstellende_Behoerde)
        Finally
            If (Not (sr) Is Nothing) Then
                CType(sr, IDisposable).Dispose()
            End If
        End Try
    End Function
    
    '''<remarks/>
    Shared Function Deserialize(ByVal s As Stream) As TypeGVZSchuldtitelAusstellende_Behoerde
        ' Parses from the stream's current position and does not close the stream.
        Return CType(Serializer.Deserialize(s),TypeGVZSchuldtitelAusstellende_Behoerde)
    End Function
    
    '''<remarks/>
    Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        
        Try
            ' Virtual dispatch sends this call to a subclass override of the one-argument
            ' SaveToFile, if there is one.
            SaveToFile(fileName)
            Return true
        Catch e As System.Exception
            exception = e
            Return False
        End Try
    End Function
    
    '''<remarks/>
    Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            ' The XML is built before the file is opened, so a failure here, such as an Item of an
            ' unmapped type, leaves an existing file unchanged.
            Dim xml As String = Serialize
            
            ' (UTF-8 ist Standard bei .NET)
            '
            Dim file As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            ' CreateText creates or overwrites the file with a UTF-8 writer; the directory must
            ' already exist.
            sw = file.CreateText
            ' A line terminator follows the XML in the file.
            sw.WriteLine(xml)
            sw.Close
            
        Finally
            If (Not (sw) Is Nothing) Then
                CType(sw, IDisposable).Dispose()
            End If
        End Try
    End Sub
    
    '''<remarks/>
    Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGVZSchuldtitelAusstellende_Behoerde, ByRef exception As System.Exception) As Boolean
        ' Same reset-then-try pattern as Deserialize: on failure obj stays Nothing and the
        ' exception is handed back.
        exception = Nothing
        obj = Nothing
        
        Try
            obj = TypeGVZSchuldtitelAusstellende_Behoerde.LoadFromFile(fileName)
            Return True
            
        Catch e As System.Exception
            exception = e
            Return False
        End Try
    End Function
    
    '''<remarks/>
    Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGVZSchuldtitelAusstellende_Behoerde) As Boolean
        Dim ex As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, ex)
    End Function
    
    '''<remarks/>
    Shared Function LoadFromFile(ByVal fileName As String) As TypeGVZSchuldtitelAusstellende_Behoerde
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' FileMode.Open throws FileNotFoundException for a missing file, and the whole content
            ' is read into memory.
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            ' mit StreamReader mögl. Konflikte mit dem Encoding vermeiden (per Deserialize nachgeschaut)
            sr = New StreamReader(fs)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            fs.Close
            ' Parsing goes through the string overload, so a file and a string with the same
            ' content give the same result.
            Return Deserialize(xmlString)
            
        Finally
            ' These release the handles only when opening or reading threw; on the normal path
            ' both were already closed.
            If (Not (fs) Is Nothing) Then
                CType(fs, IDisposable).Dispose()
            End If
            If (Not (sr) Is Nothing) Then
                CType(sr, IDisposable).Dispose()
            End If
        End Try
    End Function
End Class
End Namespace
