' Converts an authority's header data (identifier, contact entries, postal address and name) to
' and from XML in the behoerde/5 namespace, with the same round trips for the subclass
' BehoerdeErreichbar. Each class caches its own XmlSerializer. Serialize writes through an
' XmlWriter into memory and reads the text back. SaveToFile writes that text to disk, and
' LoadFromFile reads a whole file as text before passing it to Deserialize. The Boolean overloads
' wrap the throwing ones and return any exception through a ByRef argument. The subclass
' redeclares these methods instead of overriding them, so the declared type of the reference used
' for a call decides which serializer runs.
Option Strict Off
Option Explicit On

Imports System.Xml.Serialization

Namespace XMeld30
'''<summary>
'''Kopfdaten einer Behörde
'''</summary>
<System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(BehoerdeErreichbar)),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.osci.de/xinneres/behoerde/5"),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")>  _
Public Class Behoerde
    
    ''' <summary>
    ''' The constructor fills this with an empty Behoerdenkennung, so it is Nothing only if a caller
    ''' assigns Nothing through the property.
    ''' </summary>
    Private mbehoerdenkennung As Behoerdenkennung
    
    ''' <summary>
    ''' The property uses XmlElement rather than XmlArray, so each entry becomes its own
    ''' erreichbarkeit element with no wrapper element; an empty list writes nothing.
    ''' </summary>
    Private merreichbarkeit As System.Collections.Generic.List(Of Kommunikation)
    
    Private manschrift As PostalischeInlandsanschrift
    
    ''' <summary>
    ''' Stays Nothing until set, and XmlSerializer leaves a Nothing string out of the output.
    ''' </summary>
    Private mbehoerdenname As String
    
    ''' <summary>
    ''' Cache for Serializer, shared by all Behoerde instances; the subclass declares its own field,
    ''' so each type keeps a separate instance.
    ''' </summary>
    Private Shared sSerializer As  _
            System.Xml.Serialization.XmlSerializer
    
    ''' <summary>
    ''' XmlSerializer creates objects through this parameterless constructor when reading. Elements
    ''' missing from the input therefore keep these defaults: after Deserialize, anschrift,
    ''' erreichbarkeit and behoerdenkennung are objects, while behoerdenname may be Nothing.
    ''' </summary>
    Public Sub New()
        MyBase.New
        Me.manschrift = New PostalischeInlandsanschrift()
        Me.merreichbarkeit = New System.Collections.Generic.List(Of Kommunikation)()
        Me.mbehoerdenkennung = New Behoerdenkennung()
    End Sub
    
    ''' <summary>
    ''' Unqualified form writes this child element in no namespace, even though the type itself
    ''' belongs to the behoerde/5 namespace; the other properties follow the same rule.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property behoerdenkennung() As Behoerdenkennung
        Get
            Return Me.mbehoerdenkennung
        End Get
        Set
            Me.mbehoerdenkennung = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("erreichbarkeit", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property erreichbarkeit() As System.Collections.Generic.List(Of Kommunikation)
        Get
            Return Me.merreichbarkeit
        End Get
        Set
            Me.merreichbarkeit = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property anschrift() As PostalischeInlandsanschrift
        Get
            Return Me.manschrift
        End Get
        Set
            Me.manschrift = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property behoerdenname() As String
        Get
            Return Me.mbehoerdenname
        End Get
        Set
            Me.mbehoerdenname = value
        End Set
    End Property
    
    ''' <summary>
    ''' Built with XmlSerializerFactory on first access and reused afterwards. Through the
    ''' XmlInclude on the class, this serializer can also handle BehoerdeErreichbar values.
    ''' </summary>
    Private Shared ReadOnly Property Serializer() As  _
            System.Xml.Serialization.XmlSerializer
        Get
            If (sSerializer Is Nothing) Then
                sSerializer = (New System.Xml.Serialization.XmlSerializerFactory).CreateSerializer(GetType(Behoerde))
            End If
            Return sSerializer
        End Get
    End Property
    
    ''' <summary>
    ''' The XML is written as bytes in the given encoding, which also appears in the XML
    ''' declaration, and then decoded back with the same encoding. With Encoding.UTF8, the byte
    ''' order mark the writer emits is consumed by the StreamReader and does not reach the returned
    ''' string.
    ''' </summary>
    Public Overridable Function Serialize(ByVal encoding As  _
                System.Text.Encoding) As String
        Dim writer As System.IO.StreamReader = Nothing
        Dim ms As System.IO.MemoryStream = Nothing
        Dim xmlWriter As System.Xml.XmlWriter = Nothing
        Try
            ms = New System.IO.MemoryStream
            Dim xws As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings
            xws.Encoding = encoding
            xmlWriter = System.Xml.XmlWriter.Create(ms, xws)
            Behoerde.Serializer.Serialize(xmlWriter, Me)
            
            ' After writing, the position is at the end of the stream; without rewinding,
            ' ReadToEnd would return an empty string.
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            writer = New System.IO.StreamReader(ms, encoding)
            Return writer.ReadToEnd
        Finally
            ' Disposing the StreamReader also closes ms, so the following Dispose has no further
            ' effect; the Nothing checks cover an exception thrown before either object existed.
            If (Not (writer) Is Nothing) Then writer.Dispose
            If (Not (ms) Is Nothing) Then ms.Dispose
        End Try
    End Function
    
    Public Overridable Function Serialize() As String
        Return Me.Serialize(System.Text.Encoding.UTF8)
    End Function
    
    ''' <summary>
    ''' obj and exception are cleared first, so reused caller variables never hold stale values. Any
    ''' exception from the throwing overload is caught, obj stays Nothing and the result is False.
    ''' </summary>
    Public Overloads Shared Function Deserialize( _
                ByVal input As String, _
                ByRef obj As Behoerde, _
                ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = Behoerde.Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    ''' <summary>
    ''' Discards the exception, so the caller learns only whether parsing succeeded.
    ''' </summary>
    Public Overloads Shared Function Deserialize( _
                ByVal input As String, _
                ByRef obj As Behoerde) As Boolean
        Dim exception As System.Exception = Nothing
        Return Behoerde.Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Throws on malformed XML or an unexpected root element, and a Nothing input already fails in
    ''' the StringReader constructor. Because the text comes from a string, any encoding named in
    ''' its XML declaration plays no part.
    ''' </summary>
    Public Overloads Shared Function Deserialize( _
                ByVal input As String) As Behoerde
        Dim stringReader As System.IO.StringReader = Nothing
        Try
            stringReader = New System.IO.StringReader(input)
            Return CType(Behoerde.Serializer.Deserialize( _
                            System.Xml.XmlReader.Create(stringReader)),Behoerde)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Reads from the stream's current position and leaves the stream open for the caller to
    ''' dispose; here the bytes' encoding is detected from the XML itself.
    ''' </summary>
    Public Overloads Shared Function Deserialize( _
                ByVal s As System.IO.Stream) As Behoerde
        Return CType(Behoerde.Serializer.Deserialize(s),Behoerde)
    End Function
    
    ''' <summary>
    ''' Turns any failure of the throwing overload, such as a missing directory or denied access,
    ''' into False with the exception returned in the ByRef argument.
    ''' </summary>
    Public Overridable Function SaveToFile(ByVal fileName As String,  _
                ByVal encoding As System.Text.Encoding,  _
                ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            Me.SaveToFile(fileName, encoding)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    Public Overridable Function SaveToFile(ByVal fileName As String,  _
                ByRef exception As System.Exception) As Boolean
        Return Me.SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
    End Function
    
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Me.SaveToFile(fileName, System.Text.Encoding.UTF8)
    End Sub
    
    ''' <summary>
    ''' The XML string is built before the file is opened, so a serialization failure leaves an
    ''' existing file untouched. Append False then replaces any earlier content, and WriteLine adds
    ''' a line break after the document.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String,  _
                ByVal encoding As System.Text.Encoding)
        Dim sw As System.IO.StreamWriter = Nothing
        Try
            Dim xml As String = Me.Serialize(encoding)
            sw = New System.IO.StreamWriter(fileName, false, encoding)
            sw.WriteLine(xml)
            sw.Close
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' obj is cleared first and stays Nothing when the file can't be opened or its content does not
    ''' deserialize.
    ''' </summary>
    Public Overloads Shared Function LoadFromFile( _
                ByVal fileName As String, _
                ByVal encoding As System.Text.Encoding, _
                ByRef obj As Behoerde, _
                ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = Behoerde.LoadFromFile(fileName, encoding)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    Public Overloads Shared Function LoadFromFile( _
                ByVal fileName As String, _
                ByRef obj As Behoerde, _
                ByRef exception As System.Exception) As Boolean
        Return Behoerde.LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
    End Function
    
    ''' <summary>
    ''' No exception reaches the caller; a False result is the only sign of failure.
    ''' </summary>
    Public Overloads Shared Function LoadFromFile( _
                ByVal fileName As String, _
                ByRef obj As Behoerde) As Boolean
        Dim exception As System.Exception = Nothing
        Return Behoerde.LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Overloads Shared Function LoadFromFile( _
                ByVal fileName As String) As Behoerde
        Return Behoerde.LoadFromFile(fileName, System.Text.Encoding.UTF8)
    End Function
    
    ''' <summary>
    ''' The file is decoded with the given encoding before parsing, so that argument, not the XML
    ''' declaration, decides how bytes become characters. A byte order mark in the file still wins,
    ''' because StreamReader detects one by default. FileMode.Open throws when the file does not
    ''' exist.
    ''' </summary>
    Public Overloads Shared Function LoadFromFile( _
                ByVal fileName As String, _
                ByVal encoding As System.Text.Encoding) As Behoerde
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            file = New System.IO.FileStream(fileName,  _
                    System.IO.FileMode.Open,  _
                     System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(file, encoding)
            Dim xml As String = sr.ReadToEnd
            ' Closing before parsing releases the file while Deserialize runs; the Finally block
            ' disposes both again only to cover a failed read.
            sr.Close
            file.Close
            Return Behoerde.Deserialize(xml)
        Finally
            If (Not (file) Is Nothing) Then
                file.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
End Class

'''<summary>
'''Kopfdaten einer zum Empfang zugelassenen Behörde
'''</summary>
<System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.osci.de/xinneres/behoerde/5", TypeName:="Behoerde.Erreichbar"),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")>  _
Public Class BehoerdeErreichbar
    Inherits Workshop.GV.ExtKom.XMeld30.Behoerde
    
    ''' <summary>
    ''' Separate cache for the subclass; the base class's sSerializer is not reused.
    ''' </summary>
    Private Shared sSerializer As  _
            System.Xml.Serialization.XmlSerializer
    
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' This serializer is rooted at BehoerdeErreichbar, so it is a different instance from the base
    ''' class's, with a different root type.
    ''' </summary>
    Private Shared ReadOnly Property Serializer() As  _
            System.Xml.Serialization.XmlSerializer
        Get
            If (sSerializer Is Nothing) Then
                sSerializer = (New System.Xml.Serialization.XmlSerializerFactory).CreateSerializer(GetType(BehoerdeErreichbar))
            End If
            Return sSerializer
        End Get
    End Property
    
    ''' <summary>
    ''' Redeclared rather than overridden: a call through a Behoerde reference runs
    ''' Behoerde.Serialize, and a call through a BehoerdeErreichbar reference runs this one. The
    ''' steps match the base method; only the serializer differs.
    ''' </summary>
    Public Overloads Overridable Function Serialize(ByVal encoding As  _
                System.Text.Encoding) As String
        Dim writer As System.IO.StreamReader = Nothing
        Dim ms As System.IO.MemoryStream = Nothing
        Dim xmlWriter As System.Xml.XmlWriter = Nothing
        Try
            ms = New System.IO.MemoryStream
            Dim xws As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings
            xws.Encoding = encoding
            xmlWriter = System.Xml.XmlWriter.Create(ms, xws)
            BehoerdeErreichbar.Serializer.Serialize(xmlWriter, Me)
            
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            writer = New System.IO.StreamReader(ms, encoding)
            Return writer.ReadToEnd
        Finally
            If (Not (writer) Is Nothing) Then writer.Dispose
            If (Not (ms) Is Nothing) Then ms.Dispose
        End Try
    End Function
    
    Public Overloads Overridable Function Serialize() As String
        Return Me.Serialize(System.Text.Encoding.UTF8)
    End Function
    
    ''' <summary>
    ''' Same contract as in Behoerde, but the result is typed BehoerdeErreichbar and the input is
    ''' read by this class's serializer.
    ''' </summary>
    Public Overloads Shared Function Deserialize( _
                ByVal input As String, _
                ByRef obj As BehoerdeErreichbar, _
                ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = BehoerdeErreichbar.Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    Public Overloads Shared Function Deserialize( _
                ByVal input As String, _
                ByRef obj As BehoerdeErreichbar) As Boolean
        Dim exception As System.Exception = Nothing
        Return BehoerdeErreichbar.Deserialize(input, obj, exception)
    End Function
    
    Public Overloads Shared Function Deserialize( _
                ByVal input As String) As BehoerdeErreichbar
        Dim stringReader As System.IO.StringReader = Nothing
        Try
            stringReader = New System.IO.StringReader(input)
            Return CType(BehoerdeErreichbar.Serializer.Deserialize( _
                            System.Xml.XmlReader.Create(stringReader)),BehoerdeErreichbar)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    Public Overloads Shared Function Deserialize( _
                ByVal s As System.IO.Stream) As BehoerdeErreichbar
        Return CType(BehoerdeErreichbar.Serializer.Deserialize(s),BehoerdeErreichbar)
    End Function
    
    Public Overloads Overridable Function SaveToFile(ByVal fileName As String,  _
                ByVal encoding As System.Text.Encoding,  _
                ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            Me.SaveToFile(fileName, encoding)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    Public Overloads Overridable Function SaveToFile(ByVal fileName As String,  _
                ByRef exception As System.Exception) As Boolean
        Return Me.SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
    End Function
    
    Public Overloads Overridable Sub SaveToFile(ByVal fileName As String)
        Me.SaveToFile(fileName, System.Text.Encoding.UTF8)
    End Sub
    
    Public Overloads Overridable Sub SaveToFile(ByVal fileName As String,  _
                ByVal encoding As System.Text.Encoding)
        Dim sw As System.IO.StreamWriter = Nothing
        Try
            ' Inside this class, Me.Serialize binds to the redeclared Serialize above, so the file
            ' contains the subclass serializer's output.
            Dim xml As String = Me.Serialize(encoding)
            sw = New System.IO.StreamWriter(fileName, false, encoding)
            sw.WriteLine(xml)
            sw.Close
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose
            End If
        End Try
    End Sub
    
    Public Overloads Shared Function LoadFromFile( _
                ByVal fileName As String, _
                ByVal encoding As System.Text.Encoding, _
                ByRef obj As BehoerdeErreichbar, _
                ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = BehoerdeErreichbar.LoadFromFile(fileName, encoding)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    Public Overloads Shared Function LoadFromFile( _
                ByVal fileName As String, _
                ByRef obj As BehoerdeErreichbar, _
                ByRef exception As System.Exception) As Boolean
        Return BehoerdeErreichbar.LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
    End Function
    
    Public Overloads Shared Function LoadFromFile( _
                ByVal fileName As String, _
                ByRef obj As BehoerdeErreichbar) As Boolean
        Dim exception As System.Exception = Nothing
        Return BehoerdeErreichbar.LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Overloads Shared Function LoadFromFile( _
                ByVal fileName As String) As BehoerdeErreichbar
        Return BehoerdeErreichbar.LoadFromFile(fileName, System.Text.Encoding.UTF8)
    End Function
    
    ''' <summary>
    ''' Decodes the whole file with the given encoding, then parses it with this class's
    ''' Deserialize; streams are released as in the base method.
    ''' </summary>
    Public Overloads Shared Function LoadFromFile( _
                ByVal fileName As String, _
                ByVal encoding As System.Text.Encoding) As BehoerdeErreichbar
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            file = New System.IO.FileStream(fileName,  _
                    System.IO.FileMode.Open,  _
                     System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(file, encoding)
            Dim xml As String = sr.ReadToEnd
            sr.Close
            file.Close
            Return BehoerdeErreichbar.Deserialize(xml)
        Finally
            If (Not (file) Is Nothing) Then
                file.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
End Class
End Namespace
