Option Explicit On
Option Strict On

Imports System
Imports System.Xml.Serialization
Imports System.IO
Imports System.Text
Imports System.Xml
Imports System.ComponentModel


Namespace XMeld30

''' <summary>
''' Root message class, written as the element datenabruf.personensuche.antwort.1331. Members
''' inherited from typeNachrichtG2G are serialized along with the three properties declared here.
''' </summary>
<Serializable()> _
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")> _
<System.Diagnostics.DebuggerStepThroughAttribute()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<XmlType([AnonymousType]:=True, [Namespace]:="http://www.osci.de/xmeld30")> _
<XmlRoot("datenabruf.personensuche.antwort.1331", [Namespace]:="http://www.osci.de/xmeld30", IsNullable:=False)> _
Public Class datenabrufpersonensucheantwort1331
    Inherits typeNachrichtG2G
    
    ''' <summary>
    ''' Holds the answer payload. The constructor fills it with an empty object, so it is never
    ''' Nothing unless a caller or a deserialized document sets it that way.
    ''' </summary>
    Private mantwortSuchanfrage As typePersonensucheSuchanfrageAntwort
    
    Private mursprungsnachricht As typeIdentifikationNachricht
    
    Private mlandesspezifischeErweiterungen As typeLandesspezifischeErweiterungen
    
    ''' <summary>
    ''' Pre-creates all three children, so a fresh message already writes empty child elements.
    ''' Setting a property to Nothing makes XmlSerializer leave that element out instead.
    ''' </summary>
    Public Sub New()
        MyBase.New
        Me.mlandesspezifischeErweiterungen = New typeLandesspezifischeErweiterungen
        Me.mursprungsnachricht = New typeIdentifikationNachricht
        Me.mantwortSuchanfrage = New typePersonensucheSuchanfrageAntwort
    End Sub
    
    ''' <summary>
    ''' The setter stores the reference it is given without copying it. Later changes to that object
    ''' through another reference show up when this message is serialized.
    ''' </summary>
    Public Property antwortSuchanfrage() As typePersonensucheSuchanfrageAntwort
        Get
            Return Me.mantwortSuchanfrage
        End Get
        Set
            Me.mantwortSuchanfrage = value
        End Set
    End Property
    
    Public Property ursprungsnachricht() As typeIdentifikationNachricht
        Get
            Return Me.mursprungsnachricht
        End Get
        Set
            Me.mursprungsnachricht = value
        End Set
    End Property
    
    Public Property landesspezifischeErweiterungen() As typeLandesspezifischeErweiterungen
        Get
            Return Me.mlandesspezifischeErweiterungen
        End Get
        Set
            Me.mlandesspezifischeErweiterungen = value
        End Set
    End Property
    
    ''' <summary>
    ''' Builds the serializer for this type on first use and keeps it in sSerializer for every later
    ''' call. Building it is costly, and the cache avoids repeating that work on each Serialize or
    ''' Deserialize.
    ''' </summary>
    Private Shared ReadOnly Property Serializer() As XmlSerializer
        Get
            If (sSerializer Is Nothing) Then
                sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(datenabrufpersonensucheantwort1331))
            End If
            Return sSerializer
        End Get
    End Property
    
    ''' <summary>
    ''' Renders the object as XML text. The XmlWriter encodes into an in-memory buffer using the
    ''' given encoding, and the buffer is then decoded back into a string with the same encoding.
    ''' The XML declaration in the result names the chosen encoding, for example utf-8 for
    ''' Encoding.UTF8, even though the returned .NET string itself is UTF-16.
    ''' </summary>
    Public Overridable Overloads Function Serialize(ByVal encoding As Encoding) As String
        Dim UseReader As StreamReader = Nothing
        Dim xmlStream As MemoryStream = Nothing
        Try 
            xmlStream = New MemoryStream
            Dim settings As XmlWriterSettings = New XmlWriterSettings
            settings.Encoding = encoding
            Dim xmlWriter As XmlWriter = XmlWriter.Create(xmlStream, settings)
            Serializer.Serialize(xmlWriter, Me)
            ' Rewinds the buffer after writing. Without this step the reader would start at the
            ' end of the stream and ReadToEnd would return an empty string.
            xmlStream.Seek(0, SeekOrigin.Begin)
            ' The reader decodes with the same encoding the writer used. A byte-order mark that
            ' Encoding.UTF8 writes at the start is consumed by the reader, so it does not reach
            ' the returned text.
            UseReader = New StreamReader(xmlStream, encoding)
            Return UseReader.ReadToEnd
        Finally 
            If (Not (UseReader) Is Nothing) Then
                UseReader.Dispose
            End If
            If (Not (xmlStream) Is Nothing) Then
                xmlStream.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Uses UTF-8 as the default encoding for both the XML declaration and the buffer round trip.
    ''' </summary>
    Public Overridable Overloads Function Serialize() As String
        Return Serialize(Encoding.UTF8)
    End Function
    
    ''' <summary>
    ''' Non-throwing form of Deserialize. On success it returns True with obj filled and exception
    ''' Nothing; on any failure it returns False, obj stays Nothing, and the caught exception is
    ''' passed back.
    ''' </summary>
    Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As datenabrufpersonensucheantwort1331, ByRef exception As Exception) As Boolean
        exception = Nothing
        ' Clears obj before the attempt so that a failure never leaves a value from an earlier
        ' call in the caller's variable.
        obj = Nothing
        Try 
            obj = Deserialize(input)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Same as the three-argument form, but the exception is discarded, so the caller only learns
    ''' success or failure.
    ''' </summary>
    Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As datenabrufpersonensucheantwort1331) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Parses XML text into a new instance. A Nothing input makes the StringReader constructor
    ''' throw ArgumentNullException. XML that is malformed or whose root element does not match this
    ''' type makes the serializer throw InvalidOperationException.
    ''' </summary>
    Public Shared Overloads Function Deserialize(ByVal input As String) As datenabrufpersonensucheantwort1331
        Dim ss As StringReader = Nothing
        Try 
            ss = New StringReader(input)
            ' The cast cannot fail for a successful parse, because this serializer was built for
            ' exactly this type.
            Return CType(Serializer.Deserialize(XmlReader.Create(ss)),datenabrufpersonensucheantwort1331)
        Finally 
            If (Not (ss) Is Nothing) Then
                ss.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Reads from the stream's current position and leaves the stream open. The caller owns the
    ''' stream and must dispose it.
    ''' </summary>
    Public Shared Overloads Function Deserialize(ByVal s As Stream) As datenabrufpersonensucheantwort1331
        Return CType(Serializer.Deserialize(s),datenabrufpersonensucheantwort1331)
    End Function
    
    ''' <summary>
    ''' Non-throwing save. It returns False and hands back the exception for any error, whether from
    ''' serialization, the path, permissions or I/O.
    ''' </summary>
    Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByVal encoding As Encoding, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try 
            SaveToFile(fileName, encoding)
            Return true
        Catch e As Exception
            exception = e
            Return false
        End Try
    End Function
    
    Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        Return SaveToFile(fileName, Encoding.UTF8, exception)
    End Function
    
    ''' <summary>
    ''' Saves with UTF-8 and lets any exception reach the caller.
    ''' </summary>
    Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
        SaveToFile(fileName, Encoding.UTF8)
    End Sub
    
    ''' <summary>
    ''' Writes the serialized XML to a file, replacing any existing content.
    ''' </summary>
    Public Overridable Overloads Sub SaveToFile(ByVal fileName As String, ByVal encoding As Encoding)
        Dim sw As StreamWriter = Nothing
        Try 
            ' Serializes before the file is opened, so a serialization error leaves an existing
            ' file untouched rather than truncated.
            Dim xml As String = Serialize(encoding)
            ' Passing False for append means the file is created or overwritten, never appended
            ' to. The same encoding controls both the declaration inside the XML and the bytes on
            ' disk, so the two agree.
            sw = New StreamWriter(fileName, false, encoding)
            ' WriteLine adds a line terminator after the closing tag, so the saved file is one
            ' newline longer than the string that Serialize returns.
            sw.WriteLine(xml)
            sw.Close
        Finally 
            ' Runs even when Close has already been called. Disposing a closed StreamWriter has no
            ' further effect, so this only matters when an exception skipped Close.
            If (Not (sw) Is Nothing) Then
                sw.Dispose
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' Non-throwing load. A missing file, a decoding error or invalid XML all give False, with obj
    ''' left Nothing and the exception handed back.
    ''' </summary>
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByVal encoding As Encoding, ByRef obj As datenabrufpersonensucheantwort1331, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = LoadFromFile(fileName, encoding)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As datenabrufpersonensucheantwort1331, ByRef exception As Exception) As Boolean
        Return LoadFromFile(fileName, Encoding.UTF8, obj, exception)
    End Function
    
    ''' <summary>
    ''' Loads with UTF-8 and drops the exception, so the caller only sees a True or False result.
    ''' </summary>
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As datenabrufpersonensucheantwort1331) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String) As datenabrufpersonensucheantwort1331
        Return LoadFromFile(fileName, Encoding.UTF8)
    End Function
    
    ''' <summary>
    ''' Reads the whole file into a string with the given encoding, then parses that string through
    ''' Deserialize(String).
    ''' </summary>
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByVal encoding As Encoding) As datenabrufpersonensucheantwort1331
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            ' FileMode.Open requires the file to exist, so a missing path throws
            ' FileNotFoundException instead of creating an empty file.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            ' By default this StreamReader constructor detects a byte-order mark. A BOM-marked
            ' file can therefore be decoded differently from the encoding passed in.
            sr = New StreamReader(file, encoding)
            Dim xml As String = sr.ReadToEnd
            sr.Close
            file.Close
            ' Parsing happens after both streams are closed, so the file handle is already
            ' released while the XML is being deserialized.
            Return Deserialize(xml)
        Finally 
            ' Handles the case where an exception came before the explicit Close calls. Disposing
            ' streams that are already closed has no further effect.
            If (Not (file) Is Nothing) Then
                file.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Shared by all instances of this class only. Each class in this namespace keeps its own
    ''' cached serializer, because a serializer is bound to one root type.
    ''' </summary>
    Private Shared sSerializer As XmlSerializer
End Class

''' <summary>
''' The answer to a search request, written under the type name
''' type.Personensuche.SuchanfrageAntwort.
''' </summary>
<Serializable()> _
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")> _
<System.Diagnostics.DebuggerStepThroughAttribute()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<XmlType(TypeName:="type.Personensuche.SuchanfrageAntwort", [Namespace]:="http://www.osci.de/xmeld30")> _
Public Class typePersonensucheSuchanfrageAntwort
    
    ''' <summary>
    ''' Typed as Object because the list mixes result entries and rejection entries in any order and
    ''' number.
    ''' </summary>
    Private mitems As List(Of Object)
    
    Public Sub New()
        MyBase.New
        Me.mitems = New List(Of Object)
    End Sub
    
    ''' <summary>
    ''' The element name decides the runtime type in both directions. An auskunft element becomes
    ''' typePersonensucheAuskunft and a rueckweisung element becomes
    ''' typeDatenabrufSuchanfrageNichtMoeglich. List order is kept, so a list holding one result and
    ''' then one rejection writes auskunft first, then rueckweisung. An object of any other type in
    ''' the list makes serialization throw InvalidOperationException.
    ''' </summary>
    <XmlElement("auskunft", GetType(typePersonensucheAuskunft)),  _
     XmlElement("rueckweisung", GetType(typeDatenabrufSuchanfrageNichtMoeglich))>  _
    Public Property Items() As List(Of Object)
        Get
            Return Me.mitems
        End Get
        Set
            Me.mitems = value
        End Set
    End Property
    
    ''' <summary>
    ''' Serializer for this type alone, which allows an answer fragment to be serialized on its own,
    ''' without the enclosing message.
    ''' </summary>
    Private Shared ReadOnly Property Serializer() As XmlSerializer
        Get
            If (sSerializer Is Nothing) Then
                sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(typePersonensucheSuchanfrageAntwort))
            End If
            Return sSerializer
        End Get
    End Property
    
    ''' <summary>
    ''' Produces the XML for this answer on its own, with the answer as the document root instead of
    ''' nested inside the message.
    ''' </summary>
    Public Overridable Overloads Function Serialize(ByVal encoding As Encoding) As String
        Dim UseReader As StreamReader = Nothing
        Dim xmlStream As MemoryStream = Nothing
        Try 
            xmlStream = New MemoryStream
            Dim settings As XmlWriterSettings = New XmlWriterSettings
            settings.Encoding = encoding
            Dim xmlWriter As XmlWriter = XmlWriter.Create(xmlStream, settings)
            Serializer.Serialize(xmlWriter, Me)
            xmlStream.Seek(0, SeekOrigin.Begin)
            UseReader = New StreamReader(xmlStream, encoding)
            Return UseReader.ReadToEnd
        Finally 
            If (Not (UseReader) Is Nothing) Then
                UseReader.Dispose
            End If
            If (Not (xmlStream) Is Nothing) Then
                xmlStream.Dispose
            End If
        End Try
    End Function
    
    Public Overridable Overloads Function Serialize() As String
        Return Serialize(Encoding.UTF8)
    End Function
    
    Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As typePersonensucheSuchanfrageAntwort, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = Deserialize(input)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As typePersonensucheSuchanfrageAntwort) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Expects text whose root element is this type, as produced by this class's own Serialize. The
    ''' full message XML has a different root and is rejected.
    ''' </summary>
    Public Shared Overloads Function Deserialize(ByVal input As String) As typePersonensucheSuchanfrageAntwort
        Dim ss As StringReader = Nothing
        Try 
            ss = New StringReader(input)
            Return CType(Serializer.Deserialize(XmlReader.Create(ss)),typePersonensucheSuchanfrageAntwort)
        Finally 
            If (Not (ss) Is Nothing) Then
                ss.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' The stream stays open and is read from its current position. Rewind it first if it was just
    ''' written.
    ''' </summary>
    Public Shared Overloads Function Deserialize(ByVal s As Stream) As typePersonensucheSuchanfrageAntwort
        Return CType(Serializer.Deserialize(s),typePersonensucheSuchanfrageAntwort)
    End Function
    
    Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByVal encoding As Encoding, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try 
            SaveToFile(fileName, encoding)
            Return true
        Catch e As Exception
            exception = e
            Return false
        End Try
    End Function
    
    Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        Return SaveToFile(fileName, Encoding.UTF8, exception)
    End Function
    
    Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
        SaveToFile(fileName, Encoding.UTF8)
    End Sub
    
    ''' <summary>
    ''' Serializes first, then writes the file, so an object whose Items hold an unsupported type
    ''' fails before the file is touched.
    ''' </summary>
    Public Overridable Overloads Sub SaveToFile(ByVal fileName As String, ByVal encoding As Encoding)
        Dim sw As StreamWriter = Nothing
        Try 
            Dim xml As String = Serialize(encoding)
            sw = New StreamWriter(fileName, false, encoding)
            sw.WriteLine(xml)
            sw.Close
        Finally 
            If (Not (sw) Is Nothing) Then
                sw.Dispose
            End If
        End Try
    End Sub
    
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByVal encoding As Encoding, ByRef obj As typePersonensucheSuchanfrageAntwort, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = LoadFromFile(fileName, encoding)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As typePersonensucheSuchanfrageAntwort, ByRef exception As Exception) As Boolean
        Return LoadFromFile(fileName, Encoding.UTF8, obj, exception)
    End Function
    
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As typePersonensucheSuchanfrageAntwort) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String) As typePersonensucheSuchanfrageAntwort
        Return LoadFromFile(fileName, Encoding.UTF8)
    End Function
    
    ''' <summary>
    ''' Loads an answer fragment previously stored by this class's SaveToFile. A file holding a
    ''' whole message fails to parse, as described for Deserialize(String).
    ''' </summary>
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByVal encoding As Encoding) As typePersonensucheSuchanfrageAntwort
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file, encoding)
            Dim xml As String = sr.ReadToEnd
            sr.Close
            file.Close
            Return Deserialize(xml)
        Finally 
            If (Not (file) Is Nothing) Then
                file.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Cached serializer for the answer type only, separate from the caches of the other classes
    ''' here.
    ''' </summary>
    Private Shared sSerializer As XmlSerializer
End Class

''' <summary>
''' One result entry within an answer, written under the type name type.Personensuche.Auskunft. It
''' pairs a status with the person records found.
''' </summary>
<Serializable()> _
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")> _
<System.Diagnostics.DebuggerStepThroughAttribute()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<XmlType(TypeName:="type.Personensuche.Auskunft", [Namespace]:="http://www.osci.de/xmeld30")> _
Public Class typePersonensucheAuskunft
    
    ''' <summary>
    ''' Pre-created by the constructor, so a new result always writes a status element until this is
    ''' set to Nothing.
    ''' </summary>
    Private mergebnisstatus As CodeDatenabrufErgebnisstatus
    
    ''' <summary>
    ''' Starts empty. An empty list writes no person elements at all.
    ''' </summary>
    Private mperson As List(Of typePersonensucheAbrufdaten)
    
    Public Sub New()
        MyBase.New
        Me.mperson = New List(Of typePersonensucheAbrufdaten)
        Me.mergebnisstatus = New CodeDatenabrufErgebnisstatus
    End Sub
    
    Public Property ergebnisstatus() As CodeDatenabrufErgebnisstatus
        Get
            Return Me.mergebnisstatus
        End Get
        Set
            Me.mergebnisstatus = value
        End Set
    End Property
    
    ''' <summary>
    ''' Flattens the list: each record becomes its own person element directly inside this element,
    ''' with no wrapping list element. Three records give three person siblings in list order.
    ''' </summary>
    <XmlElement("person")>  _
    Public Property person() As List(Of typePersonensucheAbrufdaten)
        Get
            Return Me.mperson
        End Get
        Set
            Me.mperson = value
        End Set
    End Property
    
    ''' <summary>
    ''' Cached serializer for result entries only.
    ''' </summary>
    Private Shared ReadOnly Property Serializer() As XmlSerializer
        Get
            If (sSerializer Is Nothing) Then
                sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(typePersonensucheAuskunft))
            End If
            Return sSerializer
        End Get
    End Property
    
    ''' <summary>
    ''' Writes this result as a standalone document with the result as its root.
    ''' </summary>
    Public Overridable Overloads Function Serialize(ByVal encoding As Encoding) As String
        Dim UseReader As StreamReader = Nothing
        Dim xmlStream As MemoryStream = Nothing
        Try 
            xmlStream = New MemoryStream
            Dim settings As XmlWriterSettings = New XmlWriterSettings
            settings.Encoding = encoding
            Dim xmlWriter As XmlWriter = XmlWriter.Create(xmlStream, settings)
            Serializer.Serialize(xmlWriter, Me)
            xmlStream.Seek(0, SeekOrigin.Begin)
            UseReader = New StreamReader(xmlStream, encoding)
            Return UseReader.ReadToEnd
        Finally 
            If (Not (UseReader) Is Nothing) Then
                UseReader.Dispose
            End If
            If (Not (xmlStream) Is Nothing) Then
                xmlStream.Dispose
            End If
        End Try
    End Function
    
    Public Overridable Overloads Function Serialize() As String
        Return Serialize(Encoding.UTF8)
    End Function
    
    ''' <summary>
    ''' Try-style parse of a standalone result document. obj is Nothing whenever the return value is
    ''' False.
    ''' </summary>
    Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As typePersonensucheAuskunft, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = Deserialize(input)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As typePersonensucheAuskunft) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Parses a standalone result document. An empty input string is not valid XML and throws
    ''' instead of returning an empty object.
    ''' </summary>
    Public Shared Overloads Function Deserialize(ByVal input As String) As typePersonensucheAuskunft
        Dim ss As StringReader = Nothing
        Try 
            ss = New StringReader(input)
            Return CType(Serializer.Deserialize(XmlReader.Create(ss)),typePersonensucheAuskunft)
        Finally 
            If (Not (ss) Is Nothing) Then
                ss.Dispose
            End If
        End Try
    End Function
    
    Public Shared Overloads Function Deserialize(ByVal s As Stream) As typePersonensucheAuskunft
        Return CType(Serializer.Deserialize(s),typePersonensucheAuskunft)
    End Function
    
    Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByVal encoding As Encoding, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try 
            SaveToFile(fileName, encoding)
            Return true
        Catch e As Exception
            exception = e
            Return false
        End Try
    End Function
    
    Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        Return SaveToFile(fileName, Encoding.UTF8, exception)
    End Function
    
    Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
        SaveToFile(fileName, Encoding.UTF8)
    End Sub
    
    ''' <summary>
    ''' Overwrites fileName with this result's XML in the given encoding, serializing before the
    ''' file is opened.
    ''' </summary>
    Public Overridable Overloads Sub SaveToFile(ByVal fileName As String, ByVal encoding As Encoding)
        Dim sw As StreamWriter = Nothing
        Try 
            Dim xml As String = Serialize(encoding)
            sw = New StreamWriter(fileName, false, encoding)
            sw.WriteLine(xml)
            sw.Close
        Finally 
            If (Not (sw) Is Nothing) Then
                sw.Dispose
            End If
        End Try
    End Sub
    
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByVal encoding As Encoding, ByRef obj As typePersonensucheAuskunft, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = LoadFromFile(fileName, encoding)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As typePersonensucheAuskunft, ByRef exception As Exception) As Boolean
        Return LoadFromFile(fileName, Encoding.UTF8, obj, exception)
    End Function
    
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As typePersonensucheAuskunft) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String) As typePersonensucheAuskunft
        Return LoadFromFile(fileName, Encoding.UTF8)
    End Function
    
    ''' <summary>
    ''' Reads the file completely and closes it, then parses the text as a standalone result.
    ''' </summary>
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByVal encoding As Encoding) As typePersonensucheAuskunft
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file, encoding)
            Dim xml As String = sr.ReadToEnd
            sr.Close
            file.Close
            Return Deserialize(xml)
        Finally 
            If (Not (file) Is Nothing) Then
                file.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Cached serializer for result entries, separate from the caches of the other classes.
    ''' </summary>
    Private Shared sSerializer As XmlSerializer
End Class

''' <summary>
''' One person record in a result, written under the type name type.Personensuche.Abrufdaten. It
''' groups the person's own data, any legal representatives, a partner, any children and an
''' identifier.
''' </summary>
<Serializable()> _
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")> _
<System.Diagnostics.DebuggerStepThroughAttribute()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<XmlType(TypeName:="type.Personensuche.Abrufdaten", [Namespace]:="http://www.osci.de/xmeld30")> _
Public Class typePersonensucheAbrufdaten
    
    ''' <summary>
    ''' Pre-created by the constructor, so a new record always writes a personendaten element.
    ''' </summary>
    Private mpersonendaten As typePersonensucheAbrufdatenPersonendaten
    
    ''' <summary>
    ''' Repeated part of the record. An empty list writes nothing, and each entry writes one
    ''' gesetzlicherVertreter element.
    ''' </summary>
    Private mgesetzlicherVertreter As List(Of typePersonensucheAbrufdatenGesetzlicherVertreter)
    
    ''' <summary>
    ''' A single partner object, not a list. Because the constructor fills it, an empty partner
    ''' element is written unless this is set to Nothing.
    ''' </summary>
    Private mpartner As typePersonensucheAbrufdatenPartner
    
    Private mkind As List(Of typePersonensucheAbrufdatenKind)
    
    ''' <summary>
    ''' The only member the constructor leaves as Nothing. Its element is therefore omitted until a
    ''' value is assigned, while an empty string writes an empty element.
    ''' </summary>
    Private midentifikationsmerkmal As String
    
    ''' <summary>
    ''' The order of these assignments has no effect, because each child is independent. Every child
    ''' except identifikationsmerkmal starts non-Nothing.
    ''' </summary>
    Public Sub New()
        MyBase.New
        Me.mkind = New List(Of typePersonensucheAbrufdatenKind)
        Me.mpartner = New typePersonensucheAbrufdatenPartner
        Me.mgesetzlicherVertreter = New List(Of typePersonensucheAbrufdatenGesetzlicherVertreter)
        Me.mpersonendaten = New typePersonensucheAbrufdatenPersonendaten
    End Sub
    
    Public Property personendaten() As typePersonensucheAbrufdatenPersonendaten
        Get
            Return Me.mpersonendaten
        End Get
        Set
            Me.mpersonendaten = value
        End Set
    End Property
    
    ''' <summary>
    ''' Each representative is written as a separate gesetzlicherVertreter element directly inside
    ''' the record, in list order.
    ''' </summary>
    <XmlElement("gesetzlicherVertreter")>  _
    Public Property gesetzlicherVertreter() As List(Of typePersonensucheAbrufdatenGesetzlicherVertreter)
        Get
            Return Me.mgesetzlicherVertreter
        End Get
        Set
            Me.mgesetzlicherVertreter = value
        End Set
    End Property
    
    Public Property partner() As typePersonensucheAbrufdatenPartner
        Get
            Return Me.mpartner
        End Get
        Set
            Me.mpartner = value
        End Set
    End Property
    
    ''' <summary>
    ''' Each child is written as its own kind element with no wrapper. Two list entries give two
    ''' kind siblings.
    ''' </summary>
    <XmlElement("kind")>  _
    Public Property kind() As List(Of typePersonensucheAbrufdatenKind)
        Get
            Return Me.mkind
        End Get
        Set
            Me.mkind = value
        End Set
    End Property
    
    Public Property identifikationsmerkmal() As String
        Get
            Return Me.midentifikationsmerkmal
        End Get
        Set
            Me.midentifikationsmerkmal = value
        End Set
    End Property
    
    ''' <summary>
    ''' Cached serializer for person records only, so a single record can be serialized or parsed on
    ''' its own.
    ''' </summary>
    Private Shared ReadOnly Property Serializer() As XmlSerializer
        Get
            If (sSerializer Is Nothing) Then
                sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(typePersonensucheAbrufdaten))
            End If
            Return sSerializer
        End Get
    End Property
    
    ''' <summary>
    ''' Writes this record as a standalone document with the record as its root. Encoding handling
    ''' is the same as in the message class.
    ''' </summary>
    Public Overridable Overloads Function Serialize(ByVal encoding As Encoding) As String
        Dim UseReader As StreamReader = Nothing
        Dim xmlStream As MemoryStream = Nothing
        Try 
            xmlStream = New MemoryStream
            Dim settings As XmlWriterSettings = New XmlWriterSettings
            settings.Encoding = encoding
            Dim xmlWriter As XmlWriter = XmlWriter.Create(xmlStream, settings)
            Serializer.Serialize(xmlWriter, Me)
            xmlStream.Seek(0, SeekOrigin.Begin)
            UseReader = New StreamReader(xmlStream, encoding)
            Return UseReader.ReadToEnd
        Finally 
            If (Not (UseReader) Is Nothing) Then
                UseReader.Dispose
            End If
            If (Not (xmlStream) Is Nothing) Then
                xmlStream.Dispose
            End If
        End Try
    End Function
    
    Public Overridable Overloads Function Serialize() As String
        Return Serialize(Encoding.UTF8)
    End Function
    
    Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As typePersonensucheAbrufdaten, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = Deserialize(input)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As typePersonensucheAbrufdaten) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Parses a standalone person record. Both invalid text and a different root element throw.
    ''' </summary>
    Public Shared Overloads Function Deserialize(ByVal input As String) As typePersonensucheAbrufdaten
        Dim ss As StringReader = Nothing
        Try 
            ss = New StringReader(input)
            Return CType(Serializer.Deserialize(XmlReader.Create(ss)),typePersonensucheAbrufdaten)
        Finally 
            If (Not (ss) Is Nothing) Then
                ss.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' The caller keeps ownership of the stream. Parsing starts at the stream's current position
    ''' and leaves the stream open.
    ''' </summary>
    Public Shared Overloads Function Deserialize(ByVal s As Stream) As typePersonensucheAbrufdaten
        Return CType(Serializer.Deserialize(s),typePersonensucheAbrufdaten)
    End Function
    
    Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByVal encoding As Encoding, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try 
            SaveToFile(fileName, encoding)
            Return true
        Catch e As Exception
            exception = e
            Return false
        End Try
    End Function
    
    Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        Return SaveToFile(fileName, Encoding.UTF8, exception)
    End Function
    
    Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
        SaveToFile(fileName, Encoding.UTF8)
    End Sub
    
    ''' <summary>
    ''' Overwrites fileName with this record's XML plus a trailing line break, using the given
    ''' encoding for both the declaration and the bytes written.
    ''' </summary>
    Public Overridable Overloads Sub SaveToFile(ByVal fileName As String, ByVal encoding As Encoding)
        Dim sw As StreamWriter = Nothing
        Try 
            Dim xml As String = Serialize(encoding)
            sw = New StreamWriter(fileName, false, encoding)
            sw.WriteLine(xml)
            sw.Close
        Finally 
            If (Not (sw) Is Nothing) Then
                sw.Dispose
            End If
        End Try
    End Sub
    
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByVal encoding As Encoding, ByRef obj As typePersonensucheAbrufdaten, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = LoadFromFile(fileName, encoding)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As typePersonensucheAbrufdaten, ByRef exception As Exception) As Boolean
        Return LoadFromFile(fileName, Encoding.UTF8, obj, exception)
    End Function
    
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As typePersonensucheAbrufdaten) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String) As typePersonensucheAbrufdaten
        Return LoadFromFile(fileName, Encoding.UTF8)
    End Function
    
    ''' <summary>
    ''' Decodes the whole file with the given encoding, or with the encoding named by a byte-order
    ''' mark if one is present, then parses it as a person record.
    ''' </summary>
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByVal encoding As Encoding) As typePersonensucheAbrufdaten
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file, encoding)
            Dim xml As String = sr.ReadToEnd
            sr.Close
            file.Close
            Return Deserialize(xml)
        Finally 
            If (Not (file) Is Nothing) Then
                file.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Cached serializer for person records, built on first use by the Serializer property above.
    ''' </summary>
    Private Shared sSerializer As XmlSerializer
End Class
End Namespace
