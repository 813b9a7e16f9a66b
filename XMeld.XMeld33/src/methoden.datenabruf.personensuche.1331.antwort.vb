' Defines the XML data classes for the person-search answer message, whose root element is
' datenabruf.personensuche.antwort.1331. Data nests from the root through antwortSuchanfrage into
' its Items, where each item is either an auskunft or a rueckweisung; an auskunft carries
' ergebnisstatus and a list of person entries holding personendaten, gesetzlicherVertreter,
' partner, kind and identifikationsmerkmal. Every class has the same helper set: a lazily built
' shared XmlSerializer, Serialize to an indented string, Deserialize from a string or stream, and
' SaveToFile/LoadFromFile. The file helpers are built on the string helpers, and the overloads
' that return a Boolean wrap the throwing ones.
Option Explicit On
Imports System
Imports System.Xml.Serialization
Imports System.IO

<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.osci.de/xmeld33"),  _
 System.Xml.Serialization.XmlRootAttribute("datenabruf.personensuche.antwort.1331", Namespace:="http://www.osci.de/xmeld33", IsNullable:=false)>  _
Partial Public Class datenabrufpersonensucheantwort1331
    Inherits XMeld.XMeld33.typeNachrichtG2G
    
    ''' <summary>
    ''' The search answer; it is written as the antwortSuchanfrage element only while it is set,
    ''' because ShouldSerializeantwortSuchanfrage returns False for Nothing.
    ''' </summary>
    Private mantwortSuchanfrage As typePersonensucheSuchanfrageAntwort
    
    ''' <summary>
    ''' Identification of the message this answer refers to; it is left out of the XML when Nothing.
    ''' </summary>
    Private mursprungsnachricht As typeIdentifikationNachricht
    
    ''' <summary>
    ''' Optional extension block; it is omitted from the output when Nothing, and it stays Nothing
    ''' after Deserialize if the input has no such element.
    ''' </summary>
    Private mlandesspezifischeErweiterungen As typeLandesspezifischeErweiterungen
    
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
    
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            ' Builds the serializer on first access and keeps it, so the cost of generating it for
            ' this type is paid once rather than on every Serialize or Deserialize call.
            If (_serializerXml Is Nothing) Then
              _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(datenabrufpersonensucheantwort1331))
            End If
            Return _serializerXml
        End Get
    End Property
    ''' <summary>
    ''' One cached serializer shared by all instances of this class, used by Serialize and by every
    ''' Deserialize overload.
    ''' </summary>
    Dim Shared _serializerXml As System.Xml.Serialization.XmlSerializer
   
    
    ''' <summary>
    ''' XmlSerializer calls ShouldSerialize plus the property name to decide whether to write that
    ''' element; a False result drops the element entirely rather than writing an empty one.
    ''' </summary>
    Public Overridable Function ShouldSerializeantwortSuchanfrage() As Boolean
        Return Not Object.Equals(Me.mantwortSuchanfrage, Nothing)
    End Function
    
    Public Overridable Function ShouldSerializeursprungsnachricht() As Boolean
        Return Not Object.Equals(Me.mursprungsnachricht, Nothing)
    End Function
    
    Public Overridable Function ShouldSerializelandesspezifischeErweiterungen() As Boolean
        Return Not Object.Equals(Me.mlandesspezifischeErweiterungen, Nothing)
    End Function
    
    ''' <summary>
    ''' Shadows hides the base class's Serialize, so a call through a variable typed as
    ''' typeNachrichtG2G reaches the base version, not this one; this version writes the full root
    ''' element including the members added here.
    ''' </summary>
    Public Overridable Shadows Function Serialize() As String
        Dim Meine_Reader As System.IO.StreamReader = Nothing
        Dim Meine_MemoryStream As System.IO.MemoryStream = Nothing
        Try 
            Meine_MemoryStream = New System.IO.MemoryStream
            Dim Meine_XMLWriterSettings As New System.Xml.XmlWriterSettings
            
            ' With these settings each nesting level is indented by two spaces and each attribute
            ' goes on its own line, so output is meant for reading, not compactness.
            Meine_XMLWriterSettings.Indent = true
            Meine_XMLWriterSettings.IndentChars = "  "
            Meine_XMLWriterSettings.NewLineOnAttributes = true
            
            ' With no Encoding set, XmlWriterSettings defaults to UTF-8, so the bytes in the
            ' memory stream are UTF-8 and the StreamReader below decodes them as such.
            Dim Meine_XMLWriter As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(Meine_MemoryStream, Meine_XMLWriterSettings)
            
            SerializerXml.Serialize(Meine_XMLWriter, Me)
            ' Writing leaves the stream position at the end; without rewinding, ReadToEnd would
            ' return an empty string.
            Meine_MemoryStream.Seek(0, System.IO.SeekOrigin.Begin)
            Meine_Reader = New System.IO.StreamReader(Meine_MemoryStream)
            Return Meine_Reader.ReadToEnd()
        Finally
            ' Runs on success and on failure alike, so the stream and reader are released even
            ' when Serialize throws, for example for an unexpected Items type.
            If (Not (Meine_Reader) Is Nothing) Then
                Meine_Reader.Dispose()
            End If
             If (Not (Meine_MemoryStream) Is Nothing) Then
                Meine_MemoryStream.Dispose()                
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Never throws: on success it returns True with obj filled; on any failure it returns False,
    ''' leaves obj as Nothing and hands back the caught exception.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As datenabrufpersonensucheantwort1331, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        ' Cleared before the attempt so that a caller reusing a variable never sees a stale object
        ' after a False result.
        obj = Nothing
        Try 
            obj = Deserialize(input)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Same as the three-argument form, but the exception is discarded, so the caller only learns
    ''' success or failure.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As datenabrufpersonensucheantwort1331) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As datenabrufpersonensucheantwort1331
        Dim Meine_StringReader As System.IO.StringReader = Nothing
        Try 
            Meine_StringReader = New System.IO.StringReader(input)
            ' Throws on malformed XML or a root element other than
            ' datenabruf.personensuche.antwort.1331 in the xmeld33 namespace; the three-argument
            ' overload turns such exceptions into a False result.
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(Meine_StringReader)),datenabrufpersonensucheantwort1331)
        Finally
            If (Not (Meine_StringReader) Is Nothing) Then
                Meine_StringReader.Dispose()                
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Reads from the stream's current position and leaves the stream open; closing it is up to the
    ''' caller.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As datenabrufpersonensucheantwort1331
        Return CType(SerializerXml.Deserialize(s),datenabrufpersonensucheantwort1331)
    End Function
    
    ''' <summary>
    ''' Returns False and the exception instead of throwing, covering both serialization and file
    ''' errors.
    ''' </summary>
    Public Overridable Shadows Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try 
            SaveToFile(fileName)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' The whole document is serialized into memory first, so a serialization error is raised
    ''' before the target file is created or overwritten.
    ''' </summary>
    Public Overridable Shadows Sub SaveToFile(ByVal fileName As String)
        Dim Meine_StreamWriter As System.IO.StreamWriter = Nothing
        Try   
            Dim strXmlOut As String = Serialize()
            Dim loFile As New System.IO.FileInfo(fileName)
            ' CreateText creates the file or truncates an existing one, and writes UTF-8.
            Meine_StreamWriter = loFile.CreateText()
            ' WriteLine adds a line break after the closing root tag, so the file is one newline
            ' longer than the Serialize result.
            Meine_StreamWriter.WriteLine(strXmlOut)
            Meine_StreamWriter.Close()
        Finally
            ' Only matters when an exception comes before Close; on the normal path the writer is
            ' already closed and Dispose does nothing more.
            If Not (Meine_StreamWriter) Is Nothing Then
                Meine_StreamWriter.Dispose()
            End If
        End Try        
    End Sub
    
    ''' <summary>
    ''' Wraps LoadFromFile(fileName): True with obj set, or False with obj Nothing and the exception
    ''' returned.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As datenabrufpersonensucheantwort1331, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = LoadFromFile(fileName)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' The exception from the underlying call is dropped here.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As datenabrufpersonensucheantwort1331) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As datenabrufpersonensucheantwort1331
        Dim Meine_StreamReader As System.IO.StreamReader = Nothing
        Dim Meine_FileStream As system.io.FileStream = Nothing
        Try 
            ' FileMode.Open requires the file to exist; a missing file raises an exception, which
            ' the Boolean overloads report as False.
            Meine_FileStream = New system.io.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            Meine_StreamReader = New System.IO.StreamReader(Meine_FileStream)
            ' The entire file is read into a string and the file is closed before parsing, so the
            ' handle is not held during deserialization.
            Dim strXmlIn As String = Meine_StreamReader.ReadToEnd()
            Meine_StreamReader.Close()
            Meine_FileStream.Close()
            ' Parsing goes through Deserialize(String), so a file and a string with the same
            ' content give the same result.
            Return Deserialize(strXmlIn)
        Finally
            If Not (Meine_FileStream) Is Nothing Then
                Meine_FileStream.Dispose()
            End If
            If Not (Meine_StreamReader) Is Nothing Then
                Meine_StreamReader.Dispose()
            End If
        End Try
    End Function
End Class

<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.Personensuche.SuchanfrageAntwort", Namespace:="http://www.osci.de/xmeld33")>  _
Partial Public Class typePersonensucheSuchanfrageAntwort
    
    ''' <summary>
    ''' Holds the child elements of the answer in document order; each entry is one of the two types
    ''' mapped on Items.
    ''' </summary>
    Private mitems() As Object
    
    ''' <summary>
    ''' The runtime type of each entry selects its element name: typePersonensucheAuskunft is
    ''' written as auskunft and typeDatenabrufSuchanfrageNichtMoeglich as rueckweisung; an entry of
    ''' any other type makes serialization fail, and on reading each child element becomes one array
    ''' entry of the matching type.
    ''' </summary>
    <System.Xml.Serialization.XmlElement("auskunft", GetType(typePersonensucheAuskunft)),  _
     System.Xml.Serialization.XmlElement("rueckweisung", GetType(typeDatenabrufSuchanfrageNichtMoeglich))>  _
    Public Property Items() As Object()
        Get
            Return Me.mitems
        End Get
        Set
            Me.mitems = value
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            ' Lazily creates and caches this class's own serializer, separate from the root
            ' class's one.
            If (_serializerXml Is Nothing) Then
              _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typePersonensucheSuchanfrageAntwort))
            End If
            Return _serializerXml
        End Get
    End Property
    Dim Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    ''' <summary>
    ''' Same steps as the root class's Serialize; the result has this type's own element as its
    ''' root, not the message root.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim Meine_Reader As System.IO.StreamReader = Nothing
        Dim Meine_MemoryStream As System.IO.MemoryStream = Nothing
        Try 
            Meine_MemoryStream = New System.IO.MemoryStream
            Dim Meine_XMLWriterSettings As New System.Xml.XmlWriterSettings
            
            Meine_XMLWriterSettings.Indent = true
            Meine_XMLWriterSettings.IndentChars = "  "
            Meine_XMLWriterSettings.NewLineOnAttributes = true
            
            Dim Meine_XMLWriter As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(Meine_MemoryStream, Meine_XMLWriterSettings)
            
            SerializerXml.Serialize(Meine_XMLWriter, Me)
            Meine_MemoryStream.Seek(0, System.IO.SeekOrigin.Begin)
            Meine_Reader = New System.IO.StreamReader(Meine_MemoryStream)
            Return Meine_Reader.ReadToEnd()
        Finally
            If (Not (Meine_Reader) Is Nothing) Then
                Meine_Reader.Dispose()
            End If
             If (Not (Meine_MemoryStream) Is Nothing) Then
                Meine_MemoryStream.Dispose()                
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Reports failure as False plus the exception; obj stays Nothing in that case.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typePersonensucheSuchanfrageAntwort, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = Deserialize(input)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Variant without the exception output.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typePersonensucheSuchanfrageAntwort) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As typePersonensucheSuchanfrageAntwort
        Dim Meine_StringReader As System.IO.StringReader = Nothing
        Try 
            Meine_StringReader = New System.IO.StringReader(input)
            ' Expects XML whose root matches this type's serializer; other input throws here.
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(Meine_StringReader)),typePersonensucheSuchanfrageAntwort)
        Finally
            If (Not (Meine_StringReader) Is Nothing) Then
                Meine_StringReader.Dispose()                
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' The stream is neither rewound nor closed.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As typePersonensucheSuchanfrageAntwort
        Return CType(SerializerXml.Deserialize(s),typePersonensucheSuchanfrageAntwort)
    End Function
    
    ''' <summary>
    ''' Returns False and the exception from SaveToFile(fileName) instead of throwing.
    ''' </summary>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try 
            SaveToFile(fileName)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim Meine_StreamWriter As System.IO.StreamWriter = Nothing
        Try   
            ' Serialization happens before the file is touched, so a failure here leaves any
            ' existing file unchanged.
            Dim strXmlOut As String = Serialize()
            Dim loFile As New System.IO.FileInfo(fileName)
            Meine_StreamWriter = loFile.CreateText()
            Meine_StreamWriter.WriteLine(strXmlOut)
            Meine_StreamWriter.Close()
        Finally
            If Not (Meine_StreamWriter) Is Nothing Then
                Meine_StreamWriter.Dispose()
            End If
        End Try        
    End Sub
    
    ''' <summary>
    ''' Returns False with obj Nothing when the file cannot be opened or parsed.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typePersonensucheSuchanfrageAntwort, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = LoadFromFile(fileName)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typePersonensucheSuchanfrageAntwort) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As typePersonensucheSuchanfrageAntwort
        Dim Meine_StreamReader As System.IO.StreamReader = Nothing
        Dim Meine_FileStream As system.io.FileStream = Nothing
        Try 
            ' Opens read-only and requires an existing file.
            Meine_FileStream = New system.io.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            Meine_StreamReader = New System.IO.StreamReader(Meine_FileStream)
            Dim strXmlIn As String = Meine_StreamReader.ReadToEnd()
            Meine_StreamReader.Close()
            Meine_FileStream.Close()
            ' The file is already closed when parsing starts.
            Return Deserialize(strXmlIn)
        Finally
            If Not (Meine_FileStream) Is Nothing Then
                Meine_FileStream.Dispose()
            End If
            If Not (Meine_StreamReader) Is Nothing Then
                Meine_StreamReader.Dispose()
            End If
        End Try
    End Function
End Class

<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.Personensuche.Auskunft", Namespace:="http://www.osci.de/xmeld33")>  _
Partial Public Class typePersonensucheAuskunft
    
    ''' <summary>
    ''' Result status of the search; written only when ShouldSerializeergebnisstatus returns True.
    ''' </summary>
    Private mergebnisstatus As CodeDatenabrufErgebnisstatus
    
    ''' <summary>
    ''' Entries found by the search; an empty or Nothing array produces no person elements.
    ''' </summary>
    Private mperson() As typePersonensucheAbrufdaten
    
    Public Property ergebnisstatus() As CodeDatenabrufErgebnisstatus
        Get
            Return Me.mergebnisstatus
        End Get
        Set
            Me.mergebnisstatus = value
        End Set
    End Property
    
    ''' <summary>
    ''' Without a wrapper element: each array entry is written as its own sibling person element,
    ''' and on reading every person element found becomes one entry, in order.
    ''' </summary>
    <System.Xml.Serialization.XmlElement("person")>  _
    Public Property person() As typePersonensucheAbrufdaten()
        Get
            Return Me.mperson
        End Get
        Set
            Me.mperson = value
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
              ' Created once per class and reused for all later calls.
              _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typePersonensucheAuskunft))
            End If
            Return _serializerXml
        End Get
    End Property
    Dim Shared _serializerXml As System.Xml.Serialization.XmlSerializer
   
    
    ''' <summary>
    ''' Returns False when the stored status equals Nothing, which drops the ergebnisstatus element
    ''' from the output.
    ''' </summary>
    Public Overridable Function ShouldSerializeergebnisstatus() As Boolean
        Return Not Object.Equals(Me.mergebnisstatus, Nothing)
    End Function
    
    ''' <summary>
    ''' Produces indented XML for this type alone, using the same writer settings and stream
    ''' handling as the root class.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim Meine_Reader As System.IO.StreamReader = Nothing
        Dim Meine_MemoryStream As System.IO.MemoryStream = Nothing
        Try 
            Meine_MemoryStream = New System.IO.MemoryStream
            Dim Meine_XMLWriterSettings As New System.Xml.XmlWriterSettings
            
            Meine_XMLWriterSettings.Indent = true
            Meine_XMLWriterSettings.IndentChars = "  "
            Meine_XMLWriterSettings.NewLineOnAttributes = true
            
            Dim Meine_XMLWriter As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(Meine_MemoryStream, Meine_XMLWriterSettings)
            
            SerializerXml.Serialize(Meine_XMLWriter, Me)
            Meine_MemoryStream.Seek(0, System.IO.SeekOrigin.Begin)
            Meine_Reader = New System.IO.StreamReader(Meine_MemoryStream)
            Return Meine_Reader.ReadToEnd()
        Finally
            If (Not (Meine_Reader) Is Nothing) Then
                Meine_Reader.Dispose()
            End If
             If (Not (Meine_MemoryStream) Is Nothing) Then
                Meine_MemoryStream.Dispose()                
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Catches every exception from Deserialize(input) and returns it with False.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typePersonensucheAuskunft, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = Deserialize(input)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typePersonensucheAuskunft) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' StringReader feeds the text to an XmlReader; the StringReader is disposed in Finally whether
    ''' or not parsing succeeds.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As typePersonensucheAuskunft
        Dim Meine_StringReader As System.IO.StringReader = Nothing
        Try 
            Meine_StringReader = New System.IO.StringReader(input)
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(Meine_StringReader)),typePersonensucheAuskunft)
        Finally
            If (Not (Meine_StringReader) Is Nothing) Then
                Meine_StringReader.Dispose()                
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Parses from the stream's current position; the caller keeps ownership of the stream.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As typePersonensucheAuskunft
        Return CType(SerializerXml.Deserialize(s),typePersonensucheAuskunft)
    End Function
    
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try 
            SaveToFile(fileName)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Overwrites fileName with the serialized XML plus a trailing line break.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim Meine_StreamWriter As System.IO.StreamWriter = Nothing
        Try   
            Dim strXmlOut As String = Serialize()
            Dim loFile As New System.IO.FileInfo(fileName)
            Meine_StreamWriter = loFile.CreateText()
            Meine_StreamWriter.WriteLine(strXmlOut)
            Meine_StreamWriter.Close()
        Finally
            If Not (Meine_StreamWriter) Is Nothing Then
                Meine_StreamWriter.Dispose()
            End If
        End Try        
    End Sub
    
    ''' <summary>
    ''' Same pattern as the other LoadFromFile wrappers: no exception escapes.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typePersonensucheAuskunft, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = LoadFromFile(fileName)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typePersonensucheAuskunft) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As typePersonensucheAuskunft
        Dim Meine_StreamReader As System.IO.StreamReader = Nothing
        Dim Meine_FileStream As system.io.FileStream = Nothing
        Try 
            ' A missing file raises an exception here, before any reading.
            Meine_FileStream = New system.io.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            Meine_StreamReader = New System.IO.StreamReader(Meine_FileStream)
            Dim strXmlIn As String = Meine_StreamReader.ReadToEnd()
            Meine_StreamReader.Close()
            Meine_FileStream.Close()
            ' Delegates parsing to Deserialize(String) after the file is closed.
            Return Deserialize(strXmlIn)
        Finally
            If Not (Meine_FileStream) Is Nothing Then
                Meine_FileStream.Dispose()
            End If
            If Not (Meine_StreamReader) Is Nothing Then
                Meine_StreamReader.Dispose()
            End If
        End Try
    End Function
End Class

<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.Personensuche.Abrufdaten", Namespace:="http://www.osci.de/xmeld33")>  _
Partial Public Class typePersonensucheAbrufdaten
    
    ''' <summary>
    ''' Personal data of the found person; left out when Nothing.
    ''' </summary>
    Private mpersonendaten As typePersonensucheAbrufdatenPersonendaten
    
    ''' <summary>
    ''' Repeated element without a wrapper: each entry becomes a sibling gesetzlicherVertreter
    ''' element.
    ''' </summary>
    Private mgesetzlicherVertreter() As typePersonensucheAbrufdatenGesetzlicherVertreter
    
    ''' <summary>
    ''' Single optional element, omitted when Nothing.
    ''' </summary>
    Private mpartner As typePersonensucheAbrufdatenPartner
    
    ''' <summary>
    ''' Repeated kind elements, one per array entry, with no wrapper element.
    ''' </summary>
    Private mkind() As typePersonensucheAbrufdatenKind
    
    ''' <summary>
    ''' Plain text value; it is written only when it is neither Nothing nor empty.
    ''' </summary>
    Private midentifikationsmerkmal As String
    
    Public Property personendaten() As typePersonensucheAbrufdatenPersonendaten
        Get
            Return Me.mpersonendaten
        End Get
        Set
            Me.mpersonendaten = value
        End Set
    End Property
    
    ''' <summary>
    ''' The element name is fixed here, so renaming the property does not change the XML.
    ''' </summary>
    <System.Xml.Serialization.XmlElement("gesetzlicherVertreter")>  _
    Public Property gesetzlicherVertreter() As typePersonensucheAbrufdatenGesetzlicherVertreter()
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
    ''' Each array entry maps to one kind element; an empty array and Nothing both produce no
    ''' output.
    ''' </summary>
    <System.Xml.Serialization.XmlElement("kind")>  _
    Public Property kind() As typePersonensucheAbrufdatenKind()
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
    
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
              ' Builds the serializer for typePersonensucheAbrufdaten on first use and caches it
              ' in the shared field.
              _serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typePersonensucheAbrufdaten))
            End If
            Return _serializerXml
        End Get
    End Property
    Dim Shared _serializerXml As System.Xml.Serialization.XmlSerializer
   
    
    ''' <summary>
    ''' Drops the personendaten element when the field is Nothing.
    ''' </summary>
    Public Overridable Function ShouldSerializepersonendaten() As Boolean
        Return Not Object.Equals(Me.mpersonendaten, Nothing)
    End Function
    
    ''' <summary>
    ''' Drops the partner element when the field is Nothing.
    ''' </summary>
    Public Overridable Function ShouldSerializepartner() As Boolean
        Return Not Object.Equals(Me.mpartner, Nothing)
    End Function
    
    ''' <summary>
    ''' Tests through the property rather than the field and also treats an empty string as absent,
    ''' so no empty identifikationsmerkmal element is written.
    ''' </summary>
    Public Overridable Function ShouldSerializeidentifikationsmerkmal() As Boolean
        Return Not String.IsNullOrEmpty(Me.identifikationsmerkmal)
    End Function
    
    ''' <summary>
    ''' Serializes this person entry alone, with the same indentation and line-per-attribute layout
    ''' as the other classes.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim Meine_Reader As System.IO.StreamReader = Nothing
        Dim Meine_MemoryStream As System.IO.MemoryStream = Nothing
        Try 
            Meine_MemoryStream = New System.IO.MemoryStream
            Dim Meine_XMLWriterSettings As New System.Xml.XmlWriterSettings
            
            Meine_XMLWriterSettings.Indent = true
            Meine_XMLWriterSettings.IndentChars = "  "
            Meine_XMLWriterSettings.NewLineOnAttributes = true
            
            Dim Meine_XMLWriter As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(Meine_MemoryStream, Meine_XMLWriterSettings)
            
            SerializerXml.Serialize(Meine_XMLWriter, Me)
            ' Rewinds to the start so the written XML can be read back.
            Meine_MemoryStream.Seek(0, System.IO.SeekOrigin.Begin)
            Meine_Reader = New System.IO.StreamReader(Meine_MemoryStream)
            Return Meine_Reader.ReadToEnd()
        Finally
            If (Not (Meine_Reader) Is Nothing) Then
                Meine_Reader.Dispose()
            End If
             If (Not (Meine_MemoryStream) Is Nothing) Then
                Meine_MemoryStream.Dispose()                
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Returns False and the exception instead of throwing, with obj left Nothing.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typePersonensucheAbrufdaten, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = Deserialize(input)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typePersonensucheAbrufdaten) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As typePersonensucheAbrufdaten
        Dim Meine_StringReader As System.IO.StringReader = Nothing
        Try 
            Meine_StringReader = New System.IO.StringReader(input)
            ' The cast matches the serializer's type; format or root-element errors surface as
            ' exceptions from Deserialize.
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(Meine_StringReader)),typePersonensucheAbrufdaten)
        Finally
            If (Not (Meine_StringReader) Is Nothing) Then
                Meine_StringReader.Dispose()                
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Leaves the stream open and positioned after the parsed content.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As typePersonensucheAbrufdaten
        Return CType(SerializerXml.Deserialize(s),typePersonensucheAbrufdaten)
    End Function
    
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try 
            SaveToFile(fileName)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim Meine_StreamWriter As System.IO.StreamWriter = Nothing
        Try   
            ' Serialized first so that a failure does not leave a truncated file behind.
            Dim strXmlOut As String = Serialize()
            Dim loFile As New System.IO.FileInfo(fileName)
            ' Creates or truncates the target file for UTF-8 text.
            Meine_StreamWriter = loFile.CreateText()
            Meine_StreamWriter.WriteLine(strXmlOut)
            Meine_StreamWriter.Close()
        Finally
            If Not (Meine_StreamWriter) Is Nothing Then
                Meine_StreamWriter.Dispose()
            End If
        End Try        
    End Sub
    
    ''' <summary>
    ''' Wraps LoadFromFile(fileName) and reports failure through the return value.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typePersonensucheAbrufdaten, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = LoadFromFile(fileName)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typePersonensucheAbrufdaten) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As typePersonensucheAbrufdaten
        Dim Meine_StreamReader As System.IO.StreamReader = Nothing
        Dim Meine_FileStream As system.io.FileStream = Nothing
        Try 
            Meine_FileStream = New system.io.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            Meine_StreamReader = New System.IO.StreamReader(Meine_FileStream)
            ' The whole file is read before parsing, so very large files are held entirely in
            ' memory as one string.
            Dim strXmlIn As String = Meine_StreamReader.ReadToEnd()
            Meine_StreamReader.Close()
            Meine_FileStream.Close()
            Return Deserialize(strXmlIn)
        Finally
            ' Releases the file and reader if reading throws before the explicit Close calls.
            If Not (Meine_FileStream) Is Nothing Then
                Meine_FileStream.Dispose()
            End If
            If Not (Meine_StreamReader) Is Nothing Then
                Meine_StreamReader.Dispose()
            End If
        End Try
    End Function
End Class
