' Holds message header data (an identifier string, a message type code and a creation time) and
' converts it to and from XML in the basisnachricht/5 namespace. The subclass
' IdentifikationNachrichtXInneres, typed in the nachrichtentypen/5 namespace, repeats the same
' conversion members with its own serializer. Each class lazily creates one XmlSerializer and
' shares it across calls. Strings are produced through an in-memory XmlWriter, files are written
' and read as whole text, and the Boolean overloads catch exceptions from the throwing ones. The
' subclass redeclares the methods rather than overriding them, so the declared type of the
' reference picks the serializer.
Option Strict Off
Option Explicit On

Imports System.Xml.Serialization

Namespace XMeld30
'''<summary>
'''Kopfdaten einer Nachricht
'''</summary>
<System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(IdentifikationNachrichtXInneres)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(IdentifikationNachrichtTyp4)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(typeIdentifikationNachricht)),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.osci.de/xinneres/basisnachricht/5", TypeName:="Identifikation.Nachricht"),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")>  _
Public Class IdentifikationNachricht
    
    ''' <summary>
    ''' Nothing until assigned; a Nothing value is left out of the XML.
    ''' </summary>
    Private mnachrichtenUUID As String
    
    ''' <summary>
    ''' Starts as an empty Code from the constructor, so a fresh header still writes a
    ''' nachrichtentyp element.
    ''' </summary>
    Private mnachrichtentyp As Code
    
    ''' <summary>
    ''' A Date is a value type, so this has no absent state: an unset header holds Date.MinValue
    ''' (0001-01-01 00:00:00) and still writes it.
    ''' </summary>
    Private merstellungszeitpunkt As Date
    
    ''' <summary>
    ''' Serializer cache for the base type only; the subclass keeps its own.
    ''' </summary>
    Private Shared sSerializer As  _
            System.Xml.Serialization.XmlSerializer
    
    ''' <summary>
    ''' Used by XmlSerializer when reading, so a document without nachrichtentyp still yields a Code
    ''' object here rather than Nothing.
    ''' </summary>
    Public Sub New()
        MyBase.New
        Me.mnachrichtentyp = New Code()
    End Sub
    
    ''' <summary>
    ''' DataType declares the element as xs:normalizedString; nothing in this class checks that the
    ''' value has UUID form.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="normalizedString")>  _
    Public Property nachrichtenUUID() As String
        Get
            Return Me.mnachrichtenUUID
        End Get
        Set
            Me.mnachrichtenUUID = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property nachrichtentyp() As Code
        Get
            Return Me.mnachrichtentyp
        End Get
        Set
            Me.mnachrichtentyp = value
        End Set
    End Property
    
    ''' <summary>
    ''' How the value appears in the XML depends on its Kind: a Utc value is written with a Z
    ''' suffix, a Local value with its offset, and an Unspecified value with no zone.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property erstellungszeitpunkt() As Date
        Get
            Return Me.merstellungszeitpunkt
        End Get
        Set
            Me.merstellungszeitpunkt = value
        End Set
    End Property
    
    ''' <summary>
    ''' Created with XmlSerializerFactory on first access. The XmlInclude entries on the class let
    ''' this serializer handle the listed subtypes as well.
    ''' </summary>
    Private Shared ReadOnly Property Serializer() As  _
            System.Xml.Serialization.XmlSerializer
        Get
            If (sSerializer Is Nothing) Then
                sSerializer = (New System.Xml.Serialization.XmlSerializerFactory).CreateSerializer(GetType(IdentifikationNachricht))
            End If
            Return sSerializer
        End Get
    End Property
    
    ''' <summary>
    ''' Serializes into memory with the given encoding in the XML declaration, then decodes the
    ''' bytes with the same encoding. For UTF-8, the reader consumes the writer's byte order mark,
    ''' so it does not reach the result.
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
            IdentifikationNachricht.Serializer.Serialize(xmlWriter, Me)
            
            ' The write leaves the position at the end; rewinding lets ReadToEnd see the whole
            ' document.
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            writer = New System.IO.StreamReader(ms, encoding)
            Return writer.ReadToEnd
        Finally
            ' The reader's Dispose also closes ms, so the second Dispose is harmless; the Nothing
            ' checks matter when construction failed.
            If (Not (writer) Is Nothing) Then writer.Dispose
            If (Not (ms) Is Nothing) Then ms.Dispose
        End Try
    End Function
    
    Public Overridable Function Serialize() As String
        Return Me.Serialize(System.Text.Encoding.UTF8)
    End Function
    
    ''' <summary>
    ''' Clears both ByRef arguments first, then catches any exception from the throwing overload and
    ''' returns False with obj still Nothing.
    ''' </summary>
    Public Overloads Shared Function Deserialize( _
                ByVal input As String, _
                ByRef obj As IdentifikationNachricht, _
                ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = IdentifikationNachricht.Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    ''' <summary>
    ''' The exception is discarded; only the Boolean result tells the caller about failure.
    ''' </summary>
    Public Overloads Shared Function Deserialize( _
                ByVal input As String, _
                ByRef obj As IdentifikationNachricht) As Boolean
        Dim exception As System.Exception = Nothing
        Return IdentifikationNachricht.Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Throws for malformed text, a root element this serializer doesn't recognize, or a Nothing
    ''' input. An encoding named in the XML declaration is ignored, because the input is already a
    ''' string.
    ''' </summary>
    Public Overloads Shared Function Deserialize( _
                ByVal input As String) As IdentifikationNachricht
        Dim stringReader As System.IO.StringReader = Nothing
        Try
            stringReader = New System.IO.StringReader(input)
            Return CType(IdentifikationNachricht.Serializer.Deserialize( _
                            System.Xml.XmlReader.Create(stringReader)),IdentifikationNachricht)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Encoding is detected from the stream's bytes; the stream is neither rewound nor closed here.
    ''' </summary>
    Public Overloads Shared Function Deserialize( _
                ByVal s As System.IO.Stream) As IdentifikationNachricht
        Return CType(IdentifikationNachricht.Serializer.Deserialize(s),IdentifikationNachricht)
    End Function
    
    ''' <summary>
    ''' Catches any exception from writing the file, such as a bad path or denied access, and
    ''' reports it through the ByRef argument with a False result.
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
    ''' Builds the full XML string first, so a serialization error leaves any existing file
    ''' unchanged. Append False then replaces the file's content, and WriteLine ends it with a line
    ''' break.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String,  _
                ByVal encoding As System.Text.Encoding)
        Dim sw As System.IO.StreamWriter = Nothing
        Try
            Dim xml As String = Me.Serialize(encoding)
            sw = New System.IO.StreamWriter(fileName, false, encoding)
            sw.WriteLine(xml)
            ' Close flushes the text; when an exception skips it, the Finally block still disposes
            ' the writer.
            sw.Close
        Finally
            If (Not (sw) Is Nothing) Then
                sw.Dispose
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' obj is reset to Nothing and stays so when opening, reading or parsing the file fails.
    ''' </summary>
    Public Overloads Shared Function LoadFromFile( _
                ByVal fileName As String, _
                ByVal encoding As System.Text.Encoding, _
                ByRef obj As IdentifikationNachricht, _
                ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = IdentifikationNachricht.LoadFromFile(fileName, encoding)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    Public Overloads Shared Function LoadFromFile( _
                ByVal fileName As String, _
                ByRef obj As IdentifikationNachricht, _
                ByRef exception As System.Exception) As Boolean
        Return IdentifikationNachricht.LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
    End Function
    
    Public Overloads Shared Function LoadFromFile( _
                ByVal fileName As String, _
                ByRef obj As IdentifikationNachricht) As Boolean
        Dim exception As System.Exception = Nothing
        Return IdentifikationNachricht.LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Overloads Shared Function LoadFromFile( _
                ByVal fileName As String) As IdentifikationNachricht
        Return IdentifikationNachricht.LoadFromFile(fileName, System.Text.Encoding.UTF8)
    End Function
    
    ''' <summary>
    ''' Decodes the entire file with the given encoding, unless a byte order mark overrides it, then
    ''' parses the text. FileMode.Open requires an existing file, and FileAccess.Read leaves the
    ''' file itself unchanged.
    ''' </summary>
    Public Overloads Shared Function LoadFromFile( _
                ByVal fileName As String, _
                ByVal encoding As System.Text.Encoding) As IdentifikationNachricht
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            file = New System.IO.FileStream(fileName,  _
                    System.IO.FileMode.Open,  _
                     System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(file, encoding)
            Dim xml As String = sr.ReadToEnd
            ' Both streams are closed before parsing, so the file handle is released early; the
            ' Finally block repeats the disposal only for a failed read.
            sr.Close
            file.Close
            Return IdentifikationNachricht.Deserialize(xml)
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

''' <summary>
''' Header typed Identifikation.Nachricht.XInneres in the nachrichtentypen/5 namespace. It adds no
''' fields and inherits its content from IdentifikationNachricht, but it has its own serializer and
''' conversion methods.
''' </summary>
<System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.osci.de/xinneres/nachrichtentypen/5", TypeName:="Identifikation.Nachricht.XInneres"),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")>  _
Public Class IdentifikationNachrichtXInneres
    Inherits Workshop.GV.ExtKom.XMeld30.IdentifikationNachricht
    
    ''' <summary>
    ''' Kept apart from the base class's cache, so each type builds and reuses its own serializer.
    ''' </summary>
    Private Shared sSerializer As  _
            System.Xml.Serialization.XmlSerializer
    
    ''' <summary>
    ''' The base constructor supplies the empty nachrichtentyp, so deserialized instances start with
    ''' the same defaults.
    ''' </summary>
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' Rooted at IdentifikationNachrichtXInneres, so its output and expected input differ in root
    ''' type from the base serializer's.
    ''' </summary>
    Private Shared ReadOnly Property Serializer() As  _
            System.Xml.Serialization.XmlSerializer
        Get
            If (sSerializer Is Nothing) Then
                sSerializer = (New System.Xml.Serialization.XmlSerializerFactory).CreateSerializer(GetType(IdentifikationNachrichtXInneres))
            End If
            Return sSerializer
        End Get
    End Property
    
    ''' <summary>
    ''' Hides the base Serialize instead of overriding it: the same object serialized through an
    ''' IdentifikationNachricht reference uses the base serializer. The steps match the base method:
    ''' write to memory, rewind, decode with the same encoding.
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
            IdentifikationNachrichtXInneres.Serializer.Serialize(xmlWriter, Me)
            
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
    ''' Same contract as the base overload, but the result is typed IdentifikationNachrichtXInneres.
    ''' </summary>
    Public Overloads Shared Function Deserialize( _
                ByVal input As String, _
                ByRef obj As IdentifikationNachrichtXInneres, _
                ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = IdentifikationNachrichtXInneres.Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    Public Overloads Shared Function Deserialize( _
                ByVal input As String, _
                ByRef obj As IdentifikationNachrichtXInneres) As Boolean
        Dim exception As System.Exception = Nothing
        Return IdentifikationNachrichtXInneres.Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Fails with an exception for a Nothing input, malformed XML, or a document whose root this
    ''' serializer doesn't expect.
    ''' </summary>
    Public Overloads Shared Function Deserialize( _
                ByVal input As String) As IdentifikationNachrichtXInneres
        Dim stringReader As System.IO.StringReader = Nothing
        Try
            stringReader = New System.IO.StringReader(input)
            Return CType(IdentifikationNachrichtXInneres.Serializer.Deserialize( _
                            System.Xml.XmlReader.Create(stringReader)),IdentifikationNachrichtXInneres)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Caller keeps ownership of the stream; reading starts at its current position.
    ''' </summary>
    Public Overloads Shared Function Deserialize( _
                ByVal s As System.IO.Stream) As IdentifikationNachrichtXInneres
        Return CType(IdentifikationNachrichtXInneres.Serializer.Deserialize(s),IdentifikationNachrichtXInneres)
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
            ' Inside this class, Me.Serialize resolves to the redeclared Serialize above, so the
            ' file gets the subclass serializer's output.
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
    ''' Returns False and leaves obj Nothing when the throwing LoadFromFile raises any exception.
    ''' </summary>
    Public Overloads Shared Function LoadFromFile( _
                ByVal fileName As String, _
                ByVal encoding As System.Text.Encoding, _
                ByRef obj As IdentifikationNachrichtXInneres, _
                ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = IdentifikationNachrichtXInneres.LoadFromFile(fileName, encoding)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    Public Overloads Shared Function LoadFromFile( _
                ByVal fileName As String, _
                ByRef obj As IdentifikationNachrichtXInneres, _
                ByRef exception As System.Exception) As Boolean
        Return IdentifikationNachrichtXInneres.LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
    End Function
    
    Public Overloads Shared Function LoadFromFile( _
                ByVal fileName As String, _
                ByRef obj As IdentifikationNachrichtXInneres) As Boolean
        Dim exception As System.Exception = Nothing
        Return IdentifikationNachrichtXInneres.LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Overloads Shared Function LoadFromFile( _
                ByVal fileName As String) As IdentifikationNachrichtXInneres
        Return IdentifikationNachrichtXInneres.LoadFromFile(fileName, System.Text.Encoding.UTF8)
    End Function
    
    ''' <summary>
    ''' Reads the file with the given encoding, unless a byte order mark says otherwise, and parses
    ''' it through this class's Deserialize.
    ''' </summary>
    Public Overloads Shared Function LoadFromFile( _
                ByVal fileName As String, _
                ByVal encoding As System.Text.Encoding) As IdentifikationNachrichtXInneres
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            file = New System.IO.FileStream(fileName,  _
                    System.IO.FileMode.Open,  _
                     System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(file, encoding)
            Dim xml As String = sr.ReadToEnd
            ' Closing here frees the file before parsing starts; the Dispose calls in Finally
            ' cover only an exception during reading.
            sr.Close
            file.Close
            Return IdentifikationNachrichtXInneres.Deserialize(xml)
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
