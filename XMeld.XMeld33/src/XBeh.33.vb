Option Strict On
Option Explicit On

Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO

'''<summary>
'''<para>
'''Basiselement für in Behörden zu verwendende Elemente
'''</para>
'''</summary>
<System.Serializable(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.osci.de/xinneres/behoerde/6"),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class Behoerdenkennung
    
    ''' <summary>
    ''' Both fields stay Nothing until set. The ShouldSerialize methods below leave a Nothing field
    ''' out of the XML entirely instead of writing an empty element.
    ''' </summary>
    Private mpraefix As CodePraefix
    
    Private mkennung As CodeBehoerdenkennung

    ''' <summary>
    ''' Each class keeps one serializer, built on first use and kept for the life of the process.
    ''' Derived classes declare their own field, so each type serializes with a serializer built for
    ''' that exact type.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer
    
    '''<summary>
    '''<para>Typ zur Erzeugung von Codes (Schlüssellisten)</para>
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property praefix() As CodePraefix
        Get
            Return Me.mpraefix
        End Get
        Set
            Me.mpraefix = value
        End Set
    End Property
    
    '''<summary>
    '''<para>Typ zur Erzeugung von Codes (Schlüssellisten)</para>
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property kennung() As CodeBehoerdenkennung
        Get
            Return Me.mkennung
        End Get
        Set
            Me.mkennung = value
        End Set
    End Property

    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            ' Creation is not locked, so concurrent first calls may each build a serializer, and
            ' the last assignment is the one kept.
            If (_serializerXml Is Nothing) Then
                _serializerXml = (New XmlSerializerFactory).CreateSerializer(GetType(Behoerdenkennung))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Methode zum Steuern der serialisierung { Property}
    ''' Aufruf im Code: object.ShouldSerializeProperty()
    ''' Für optionale nillable Daten werden so
    ''' nicht gesetzte Properties nicht serialisiert, 
    ''' wodurch die XML Validität bei OSCI erhalten bleibt.
    ''' </summary>
    ''' <returns>serialize or not</returns>
    Public Overridable Function ShouldSerializepraefix() As Boolean
        ' XmlSerializer finds this method only by its name, ShouldSerialize followed by the
        ' property name. Renaming the property without renaming this method silently unlinks the
        ' two. Returns False only when the field is Nothing.
        Return Not object.Equals(Me.mpraefix, Nothing)
    End Function

    ''' <summary>
    ''' Methode zum Steuern der Serialisierung { Property}
    ''' Aufruf im Code: object.ShouldSerializeProperty()
    ''' Für optionale nillable Daten werden so
    ''' nicht gesetzte Properties nicht serialisiert, 
    ''' wodurch die XML Validität bei OSCI erhalten bleibt.
    ''' </summary>
    ''' <returns>serialize or not</returns>
    Public Overridable Function ShouldSerializekennung() As Boolean
        ' Same name-based link for kennung. Nothing means no kennung element.
        Return Not object.Equals(Me.mkennung, Nothing)
    End Function

    ''' <summary>
    ''' Serialisiert den Content als XML String
    ''' </summary>
    ''' <returns>XML Content als String</returns>
    Public Overridable Function Serialize() As String
        Dim rd As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ms = New MemoryStream
            ' UTF-8 is the default encoding of XmlWriterSettings, so the writer puts a byte order
            ' mark and an encoding="utf-8" declaration into ms. The StreamReader below detects and
            ' drops the mark, so the returned string starts at the declaration.
            Dim xws As New XmlWriterSettings
            xws.Indent = True
            xws.IndentChars = ("  ")
            ' This only takes effect because Indent is on. Every attribute, including the xmlns
            ' declarations the serializer adds to the root, goes on its own line.
            xws.NewLineOnAttributes = True
            Dim xw As XmlWriter = XmlWriter.Create(ms, xws)
            SerializerXml.Serialize(xw, Me)
            ' Rewind before reading. After serialization ms is positioned at its end, so ReadToEnd
            ' without the seek would return an empty string.
            ms.Seek(0, SeekOrigin.Begin)
            rd = New StreamReader(ms)
            Serialize = rd.ReadToEnd
        Finally
            ' rd wraps ms, so disposing rd also disposes ms. The second Dispose on ms then does
            ' nothing.
            If (Not (rd) Is Nothing) Then
                rd.Dispose
            End If
            If (Not (ms) Is Nothing) Then
                ms.Dispose
            End If
        End Try
    End Function

    ''' <summary>
    ''' Deserialisiert den Content und liefert true, wenn Deserialisierung erfolgreich.
    ''' </summary>
    ''' <param name="input">Inhalt</param>
    ''' <param name="obj">Objekt Instanz</param>
    ''' <param name="exception">ggf. Fehlerursache</param>
    ''' <returns>Erfolgreich atu true sonst false</returns>
    Public Shared Function Deserialize(input As String, ByRef obj As Behoerdenkennung, ByRef exception As Exception) As Boolean
        ' Both ByRef values are reset first. On failure obj is Nothing even if the caller passed
        ' an object in, and on success exception is Nothing.
        exception = Nothing
        obj = Nothing
        Try
            ' Any exception is caught and reported through exception instead of thrown. That
            ' covers a Nothing input, malformed XML and a root element this type does not accept.
            obj = Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Deserialisiert den Content und liefert true, wenn Deserialisierung erfolgreich.
    ''' </summary>
    ''' <param name="input">Inhalt</param>
    ''' <param name="obj">Objekt Instanz</param>
    ''' <returns>Erfolgreich atu true sonst false</returns>
    Public Shared Function Deserialize(input As String, ByRef obj As Behoerdenkennung) As Boolean
        ' The failure cause is discarded, so only True or False reaches the caller.
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Creates a new <see cref="Behoerdenkennung"/> instance.
    ''' </summary>
    Public Shared Function Deserialize(input As String) As Behoerdenkennung
        Dim sr As StringReader = Nothing
        Try
            ' A Nothing input makes the StringReader constructor throw ArgumentNullException. Text
            ' read through a TextReader is already decoded, so the encoding named in its XML
            ' declaration is ignored.
            sr = New StringReader(input)
            ' The serializer reports errors inside the document as InvalidOperationException, with
            ' the underlying cause as its inner exception.
            Deserialize = DirectCast(SerializerXml.Deserialize(XmlReader.Create(sr)), Behoerdenkennung)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function

    ''' <summary>
    ''' Creates a new <see cref="Behoerdenkennung"/> instance.
    ''' </summary>
    ''' <param name="s">
    ''' Stream of socument to deserialize</param>
    ''' <returns>new created instance of <see cref="Behoerdenkennung"/> document</returns>
    Public Shared Function Deserialize(s As Stream) As Behoerdenkennung
        ' The stream is neither closed nor rewound here, so the caller keeps ownership and must
        ' position it at the start of the document. Unlike the string overload, the encoding comes
        ' from the byte order mark or XML declaration in the bytes.
        Return DirectCast(SerializerXml.Deserialize(s), Behoerdenkennung)
    End Function

    ''' <summary>
    ''' Serialisiert das Object und speichert es in die angegebene Datei.
    ''' </summary>
    ''' <param name="fileName">Pfad- und Dateiname</param>
    ''' <param name="exception">aufgetretener Fehler</param>
    ''' <returns>true bei Erfolg</returns>
    Public Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Serialisiert das Object und speichert es in die angegebene Datei
    ''' </summary>
    ''' <param name="fileName">Pfad- und Dateiname</param>
    Public Overridable Sub SaveToFile(fileName As String)
        Dim streamW As StreamWriter = Nothing
        Try
            ' Serialization runs before the file is opened, so an object that cannot be serialized
            ' leaves any existing file untouched.
            Dim xml As String = Serialize
            Dim fileInfo As New System.IO.FileInfo(fileName)
            ' CreateText creates the file or overwrites an existing one. It writes UTF-8 without a
            ' byte order mark, which matches the utf-8 declaration at the start of xml.
            streamW = fileInfo.CreateText
            ' WriteLine adds a line terminator after the document, so the file ends with one
            ' newline more than Serialize returns.
            streamW.WriteLine(xml)
            streamW.Close
        Finally
            ' After a successful write, Close has already released the file and this Dispose does
            ' nothing. If WriteLine throws, this releases the handle, and the file may already
            ' have been created or truncated.
            If (Not (streamW) Is Nothing) Then
                streamW.Dispose
            End If
        End Try
    End Sub

    '''<summary>
    ''' Deserialisiert das Object aus einer Datei
    ''' </summary>
    ''' <param name="fileName">Pfad- und Dateiname</param>
    ''' <returns>Behoerdenkennung object</returns>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As Behoerdenkennung, ByRef exception As Exception) As Boolean
        ' Same contract as the Deserialize overload with an exception parameter: obj and exception
        ' are reset first. A missing file, an unreadable file or bad XML all end in False with the
        ' cause in exception.
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Deserialisiert das Object aus einer Datei
    ''' </summary>
    ''' <param name="fileName">Pfad- und Dateiname</param>
    ''' <returns>Behoerdenkennung object</returns>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As Behoerdenkennung) As Boolean
        ' The failure cause is discarded, so only True or False reaches the caller.
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Deserialisiert das Object aus einer Datei
    ''' </summary>
    ''' <param name="fileName">Pfad- und Dateiname</param>
    ''' <returns>Behoerdenkennung object</returns>
    Public Shared Function LoadFromFile(fileName As String) As Behoerdenkennung
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' FileMode.Open requires the file to exist and otherwise throws FileNotFoundException.
            ' The Boolean overloads turn that into False.
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            ' Decodes by byte order mark and falls back to UTF-8. The encoding named in the XML
            ' declaration is never consulted, so a file in another encoding without a mark is read
            ' as UTF-8 before the XML is parsed.
            sr = New StreamReader(fs)
            Dim content As String = sr.ReadToEnd()
            ' The file is closed before parsing starts, so the handle is released before
            ' deserialization runs.
            sr.Close()
            fs.Close()
            Return Deserialize(content)
        Finally
            ' On the normal path both objects are already closed. These calls cover a failure
            ' while opening or reading, and a repeated Dispose does nothing.
            If (Not (fs) Is Nothing) Then
                fs.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
End Class

''' <summary>
''' Serialized under the schema type name Code.Praefix in the behoerde namespace, so xsi:type values
''' use that name rather than the class name. It declares no data members of its own; besides what
''' it inherits from Code, it adds only the serializer and the string and file helpers.
''' </summary>
<System.Serializable(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.Xml.Serialization.XmlTypeAttribute("Code.Praefix", [Namespace]:="http://www.osci.de/xinneres/behoerde/6"),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class CodePraefix
    Inherits Code

    ''' <summary>
    ''' Built for CodePraefix alone and cached separately from the serializers of the other classes.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer

    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = (New XmlSerializerFactory).CreateSerializer(GetType(CodePraefix))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Serialisiert den Content als XML String
    ''' </summary>
    ''' <returns>XML Content als String</returns>
    Public Overridable Function Serialize() As String
        Dim rd As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ms = New MemoryStream
            Dim xws As New XmlWriterSettings
            xws.Indent = True
            xws.IndentChars = ("  ")
            xws.NewLineOnAttributes = True
            Dim xw As XmlWriter = XmlWriter.Create(ms, xws)
            SerializerXml.Serialize(xw, Me)
            ' Rewind before reading, otherwise ReadToEnd starts at the end of ms and returns an
            ' empty string.
            ms.Seek(0, SeekOrigin.Begin)
            rd = New StreamReader(ms)
            Serialize = rd.ReadToEnd
        Finally
            If (Not (rd) Is Nothing) Then
                rd.Dispose
            End If
            If (Not (ms) Is Nothing) Then
                ms.Dispose
            End If
        End Try
    End Function

    ''' <summary>
    ''' Deserialisiert den Content und liefert true, wenn Deserialisierung erfolgreich.
    ''' </summary>
    ''' <param name="input">Inhalt</param>
    ''' <param name="obj">Objekt Instanz</param>
    ''' <param name="exception">ggf. Fehlerursache</param>
    ''' <returns>Erfolgreich atu true sonst false</returns>
    Public Shared Function Deserialize(input As String, ByRef obj As CodePraefix, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Deserialisiert den Content und liefert true, wenn Deserialisierung erfolgreich.
    ''' </summary>
    ''' <param name="input">Inhalt</param>
    ''' <param name="obj">Objekt Instanz</param>
    ''' <returns>Erfolgreich atu true sonst false</returns>
    Public Shared Function Deserialize(input As String, ByRef obj As CodePraefix) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Creates a new <see cref="CodePraefix"/> instance.
    ''' </summary>
    Public Shared Function Deserialize(input As String) As CodePraefix
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            Deserialize = DirectCast(SerializerXml.Deserialize(XmlReader.Create(sr)), CodePraefix)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function

    ''' <summary>
    ''' Creates a new <see cref="CodePraefix"/> instance.
    ''' </summary>
    ''' <param name="s">
    ''' Stream of socument to deserialize</param>
    ''' <returns>new created instance of <see cref="CodePraefix"/> document</returns>
    Public Shared Function Deserialize(s As Stream) As CodePraefix
        Return DirectCast(SerializerXml.Deserialize(s), CodePraefix)
    End Function

    ''' <summary>
    ''' Serialisiert das Object und speichert es in die angegebene Datei.
    ''' </summary>
    ''' <param name="fileName">Pfad- und Dateiname</param>
    ''' <param name="exception">aufgetretener Fehler</param>
    ''' <returns>true bei Erfolg</returns>
    Public Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Serialisiert das Object und speichert es in die angegebene Datei
    ''' </summary>
    ''' <param name="fileName">Pfad- und Dateiname</param>
    Public Overridable Sub SaveToFile(fileName As String)
        Dim streamW As StreamWriter = Nothing
        Try
            Dim xml As String = Serialize
            Dim fileInfo As New System.IO.FileInfo(fileName)
            streamW = fileInfo.CreateText
            streamW.WriteLine(xml)
            streamW.Close
        Finally
            If (Not (streamW) Is Nothing) Then
                streamW.Dispose
            End If
        End Try
    End Sub

    '''<summary>
    ''' Deserialisiert das Object aus einer Datei
    ''' </summary>
    ''' <param name="fileName">Pfad- und Dateiname</param>
    ''' <returns>CodePraefix object</returns>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodePraefix, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Deserialisiert das Object aus einer Datei
    ''' </summary>
    ''' <param name="fileName">Pfad- und Dateiname</param>
    ''' <returns>CodePraefix object</returns>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodePraefix) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Deserialisiert das Object aus einer Datei
    ''' </summary>
    ''' <param name="fileName">Pfad- und Dateiname</param>
    ''' <returns>CodePraefix object</returns>
    Public Shared Function LoadFromFile(fileName As String) As CodePraefix
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            ' Same decoding rule as in Behoerdenkennung.LoadFromFile: byte order mark or UTF-8,
            ' never the XML declaration.
            sr = New StreamReader(fs)
            Dim content As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            Return Deserialize(content)
        Finally
            If (Not (fs) Is Nothing) Then
                fs.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
End Class

''' <summary>
''' Serialized under the schema type name Code.Behoerdenkennung. Its helpers follow the same rules
''' as those of Behoerdenkennung, but use a serializer built for this type.
''' </summary>
<System.Serializable(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.Xml.Serialization.XmlTypeAttribute("Code.Behoerdenkennung", [Namespace]:="http://www.osci.de/xinneres/behoerde/6"),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class CodeBehoerdenkennung
    Inherits Code

    ''' <summary>
    ''' Built for CodeBehoerdenkennung alone and cached separately from the serializers of the other
    ''' classes.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer

    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = (New XmlSerializerFactory).CreateSerializer(GetType(CodeBehoerdenkennung))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Serialisiert den Content als XML String
    ''' </summary>
    ''' <returns>XML Content als String</returns>
    Public Overridable Function Serialize() As String
        Dim rd As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ms = New MemoryStream
            Dim xws As New XmlWriterSettings
            xws.Indent = True
            xws.IndentChars = ("  ")
            xws.NewLineOnAttributes = True
            Dim xw As XmlWriter = XmlWriter.Create(ms, xws)
            SerializerXml.Serialize(xw, Me)
            ' Rewind before reading, otherwise ReadToEnd starts at the end of ms and returns an
            ' empty string.
            ms.Seek(0, SeekOrigin.Begin)
            rd = New StreamReader(ms)
            Serialize = rd.ReadToEnd
        Finally
            If (Not (rd) Is Nothing) Then
                rd.Dispose
            End If
            If (Not (ms) Is Nothing) Then
                ms.Dispose
            End If
        End Try
    End Function

    ''' <summary>
    ''' Deserialisiert den Content und liefert true, wenn Deserialisierung erfolgreich.
    ''' </summary>
    ''' <param name="input">Inhalt</param>
    ''' <param name="obj">Objekt Instanz</param>
    ''' <param name="exception">ggf. Fehlerursache</param>
    ''' <returns>Erfolgreich atu true sonst false</returns>
    Public Shared Function Deserialize(input As String, ByRef obj As CodeBehoerdenkennung, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Deserialisiert den Content und liefert true, wenn Deserialisierung erfolgreich.
    ''' </summary>
    ''' <param name="input">Inhalt</param>
    ''' <param name="obj">Objekt Instanz</param>
    ''' <returns>Erfolgreich atu true sonst false</returns>
    Public Shared Function Deserialize(input As String, ByRef obj As CodeBehoerdenkennung) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Creates a new <see cref="CodeBehoerdenkennung"/> instance.
    ''' </summary>
    Public Shared Function Deserialize(input As String) As CodeBehoerdenkennung
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            Deserialize = DirectCast(SerializerXml.Deserialize(XmlReader.Create(sr)), CodeBehoerdenkennung)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function

    ''' <summary>
    ''' Creates a new <see cref="CodeBehoerdenkennung"/> instance.
    ''' </summary>
    ''' <param name="s">
    ''' Stream of socument to deserialize</param>
    ''' <returns>new created instance of <see cref="CodeBehoerdenkennung"/> document</returns>
    Public Shared Function Deserialize(s As Stream) As CodeBehoerdenkennung
        Return DirectCast(SerializerXml.Deserialize(s), CodeBehoerdenkennung)
    End Function

    ''' <summary>
    ''' Serialisiert das Object und speichert es in die angegebene Datei.
    ''' </summary>
    ''' <param name="fileName">Pfad- und Dateiname</param>
    ''' <param name="exception">aufgetretener Fehler</param>
    ''' <returns>true bei Erfolg</returns>
    Public Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Serialisiert das Object und speichert es in die angegebene Datei
    ''' </summary>
    ''' <param name="fileName">Pfad- und Dateiname</param>
    Public Overridable Sub SaveToFile(fileName As String)
        Dim streamW As StreamWriter = Nothing
        Try
            Dim xml As String = Serialize
            Dim fileInfo As New System.IO.FileInfo(fileName)
            streamW = fileInfo.CreateText
            streamW.WriteLine(xml)
            streamW.Close
        Finally
            If (Not (streamW) Is Nothing) Then
                streamW.Dispose
            End If
        End Try
    End Sub

    '''<summary>
    ''' Deserialisiert das Object aus einer Datei
    ''' </summary>
    ''' <param name="fileName">Pfad- und Dateiname</param>
    ''' <returns>CodeBehoerdenkennung object</returns>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeBehoerdenkennung, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Deserialisiert das Object aus einer Datei
    ''' </summary>
    ''' <param name="fileName">Pfad- und Dateiname</param>
    ''' <returns>CodeBehoerdenkennung object</returns>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeBehoerdenkennung) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Deserialisiert das Object aus einer Datei
    ''' </summary>
    ''' <param name="fileName">Pfad- und Dateiname</param>
    ''' <returns>CodeBehoerdenkennung object</returns>
    Public Shared Function LoadFromFile(fileName As String) As CodeBehoerdenkennung
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            ' Same decoding rule as in Behoerdenkennung.LoadFromFile: byte order mark or UTF-8,
            ' never the XML declaration.
            sr = New StreamReader(fs)
            Dim content As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            Return Deserialize(content)
        Finally
            If (Not (fs) Is Nothing) Then
                fs.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
End Class

'''<summary>
'''<para>Das in dieser Datenstruktur erscheinenden zu verwendenden Klassen und Attributnamen sind verpflichtend einzuhalten, ebenso ihre alleinige Verwendung für die jeweilige Funktionalität. Alle anderen Bezeichnungen sind frei wählbar.</para>
'''</summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(BehoerdeErreichbar)),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.osci.de/xinneres/behoerde/6")>  _
Public Class Behoerde
    
    ''' <summary>
    ''' All four members are optional in the output. behoerdenkennung and anschrift are left out
    ''' when Nothing, behoerdenname when Nothing or empty, and erreichbarkeit writes nothing when
    ''' the array is Nothing.
    ''' </summary>
    Private mbehoerdenkennung As Behoerdenkennung
    
    ''' <summary>
    ''' Each array entry is written as a sibling erreichbarkeit element directly inside the parent,
    ''' in array order, with no wrapping element. Nothing writes no element at all.
    ''' </summary>
    Private merreichbarkeit As Kommunikation()
    
    Private manschrift As PostalischeInlandsanschrift
    
    Private mbehoerdenname As String

    ''' <summary>
    ''' Built for Behoerde. Through the XmlInclude on the class it also reads and writes
    ''' BehoerdeErreichbar instances marked with xsi:type.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer

    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = (New XmlSerializerFactory).CreateSerializer(GetType(Behoerde))
            End If
            Return _serializerXml
        End Get
    End Property

    '''<summary>
    '''<para>Basiselement für in Behörden zu verwendende Elemente</para>
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property behoerdenkennung() As Behoerdenkennung
        Get
            Return Me.mbehoerdenkennung
        End Get
        Set
            Me.mbehoerdenkennung = value
        End Set
    End Property
    
    '''<summary>
    '''<para>Information zu einer bestimmten Umgangsform der Kommunikation. Es wird dabei der Umgangsform-Typ übermittelt (z.B. EGVP) sowie die Kontaktinformation (z.B. eine eigentliche EGVP-Adresse).</para>
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute("erreichbarkeit", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property erreichbarkeit() As Kommunikation()
        Get
            Return Me.merreichbarkeit
        End Get
        Set
            Me.merreichbarkeit = value
        End Set
    End Property
    
    '''<summary>
    '''<para>Postanschrift bei Inlandsadressen</para>
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property anschrift() As PostalischeInlandsanschrift
        Get
            Return Me.manschrift
        End Get
        Set
            Me.manschrift = value
        End Set
    End Property
    
    '''<summary>
    '''<para>Bezeichnung der Behörde</para>
    '''</summary>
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
    ''' Methode zum Steuern der serialisierung { Property}
    ''' Aufruf im Code: object.ShouldSerializeProperty()
    ''' Für optionale nillable Daten werden so
    ''' nicht gesetzte Properties nicht serialisiert, 
    ''' wodurch die XML Validität bei OSCI erhalten bleibt.
    ''' </summary>
    ''' <returns>serialize or not</returns>
    Public Overridable Function ShouldSerializebehoerdenkennung() As Boolean
        ' XmlSerializer links this method to behoerdenkennung by name only. A Nothing identifier
        ' writes no element.
        Return Not object.Equals(Me.mbehoerdenkennung, Nothing)
    End Function

    ''' <summary>
    ''' Methode zum Steuern der Serialisierung { Property}
    ''' Aufruf im Code: object.ShouldSerializeProperty()
    ''' Für optionale nillable Daten werden so
    ''' nicht gesetzte Properties nicht serialisiert, 
    ''' wodurch die XML Validität bei OSCI erhalten bleibt.
    ''' </summary>
    ''' <returns>serialize or not</returns>
    Public Overridable Function ShouldSerializeanschrift() As Boolean
        ' Same name-based link for anschrift. A Nothing address writes no element.
        Return Not object.Equals(Me.manschrift, Nothing)
    End Function

    ''' <summary>
    ''' Methode zum Steuern der Serialisierung { Property}
    ''' Aufruf im Code: object.ShouldSerializeProperty()
    ''' Für optionale nillable Daten werden so
    ''' nicht gesetzte Properties nicht serialisiert, 
    ''' wodurch die XML Validität bei OSCI erhalten bleibt.
    ''' </summary>
    ''' <returns>serialize or not</returns>
    Public Overridable Function ShouldSerializebehoerdenname() As Boolean
        ' This check reads through the property, and unlike the other checks it treats an empty
        ' string as unset. An empty name is written as no element and comes back as Nothing after
        ' a round trip.
        Return Not String.IsNullOrEmpty(behoerdenname)
    End Function

    ''' <summary>
    ''' Serialisiert den Content als XML String
    ''' </summary>
    ''' <returns>XML Content als String</returns>
    Public Overridable Function Serialize() As String
        Dim rd As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ms = New MemoryStream
            Dim xws As New XmlWriterSettings
            xws.Indent = True
            xws.IndentChars = ("  ")
            xws.NewLineOnAttributes = True
            Dim xw As XmlWriter = XmlWriter.Create(ms, xws)
            SerializerXml.Serialize(xw, Me)
            ' Rewind before reading, otherwise ReadToEnd starts at the end of ms and returns an
            ' empty string.
            ms.Seek(0, SeekOrigin.Begin)
            rd = New StreamReader(ms)
            Serialize = rd.ReadToEnd
        Finally
            If (Not (rd) Is Nothing) Then
                rd.Dispose
            End If
            If (Not (ms) Is Nothing) Then
                ms.Dispose
            End If
        End Try
    End Function

    ''' <summary>
    ''' Deserialisiert den Content und liefert true, wenn Deserialisierung erfolgreich.
    ''' </summary>
    ''' <param name="input">Inhalt</param>
    ''' <param name="obj">Objekt Instanz</param>
    ''' <param name="exception">ggf. Fehlerursache</param>
    ''' <returns>Erfolgreich atu true sonst false</returns>
    Public Shared Function Deserialize(input As String, ByRef obj As Behoerde, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Deserialisiert den Content und liefert true, wenn Deserialisierung erfolgreich.
    ''' </summary>
    ''' <param name="input">Inhalt</param>
    ''' <param name="obj">Objekt Instanz</param>
    ''' <returns>Erfolgreich atu true sonst false</returns>
    Public Shared Function Deserialize(input As String, ByRef obj As Behoerde) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Creates a new <see cref="Behoerde"/> instance.
    ''' </summary>
    Public Shared Function Deserialize(input As String) As Behoerde
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            ' A Nothing input throws ArgumentNullException, which the Boolean overloads report as
            ' False. A document marked with xsi:type Behoerde.Erreichbar yields a
            ' BehoerdeErreichbar instance.
            Deserialize = DirectCast(SerializerXml.Deserialize(XmlReader.Create(sr)), Behoerde)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function

    ''' <summary>
    ''' Creates a new <see cref="Behoerde"/> instance.
    ''' </summary>
    ''' <param name="s">
    ''' Stream of socument to deserialize</param>
    ''' <returns>new created instance of <see cref="Behoerde"/> document</returns>
    Public Shared Function Deserialize(s As Stream) As Behoerde
        ' The caller keeps ownership of the stream and must position it at the start of the
        ' document. A document marked with xsi:type Behoerde.Erreichbar comes back as a
        ' BehoerdeErreichbar.
        Return DirectCast(SerializerXml.Deserialize(s), Behoerde)
    End Function

    ''' <summary>
    ''' Serialisiert das Object und speichert es in die angegebene Datei.
    ''' </summary>
    ''' <param name="fileName">Pfad- und Dateiname</param>
    ''' <param name="exception">aufgetretener Fehler</param>
    ''' <returns>true bei Erfolg</returns>
    Public Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Serialisiert das Object und speichert es in die angegebene Datei
    ''' </summary>
    ''' <param name="fileName">Pfad- und Dateiname</param>
    Public Overridable Sub SaveToFile(fileName As String)
        Dim streamW As StreamWriter = Nothing
        Try
            Dim xml As String = Serialize
            ' Serialize has already run by this point, so a failure there leaves any existing file
            ' untouched. CreateText overwrites the file and writes UTF-8 without a byte order
            ' mark.
            Dim fileInfo As New System.IO.FileInfo(fileName)
            streamW = fileInfo.CreateText
            streamW.WriteLine(xml)
            streamW.Close
        Finally
            If (Not (streamW) Is Nothing) Then
                streamW.Dispose
            End If
        End Try
    End Sub

    '''<summary>
    ''' Deserialisiert das Object aus einer Datei
    ''' </summary>
    ''' <param name="fileName">Pfad- und Dateiname</param>
    ''' <returns>Behoerde object</returns>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As Behoerde, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Deserialisiert das Object aus einer Datei
    ''' </summary>
    ''' <param name="fileName">Pfad- und Dateiname</param>
    ''' <returns>Behoerde object</returns>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As Behoerde) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Deserialisiert das Object aus einer Datei
    ''' </summary>
    ''' <param name="fileName">Pfad- und Dateiname</param>
    ''' <returns>Behoerde object</returns>
    Public Shared Function LoadFromFile(fileName As String) As Behoerde
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            ' Same decoding rule as in Behoerdenkennung.LoadFromFile: byte order mark or UTF-8,
            ' never the XML declaration.
            sr = New StreamReader(fs)
            Dim content As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            Return Deserialize(content)
        Finally
            If (Not (fs) Is Nothing) Then
                fs.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
End Class

'''<summary>
'''<para>Das in dieser Datenstruktur erscheinenden zu verwendenden Klassen und Attributnamen sind verpflichtend einzuhalten, ebenso ihre alleinige Verwendung für die jeweilige Funktionalität. Alle anderen Bezeichnungen sind frei wählbar.</para>
'''<para>Daten zur Behörde</para>
'''</summary>
<System.Serializable(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.Xml.Serialization.XmlTypeAttribute("Behoerde.Erreichbar", [Namespace]:="http://www.osci.de/xinneres/behoerde/6"),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class BehoerdeErreichbar
    Inherits Behoerde

    ''' <summary>
    ''' This field is separate from the one in Behoerde despite the same name, because both are
    ''' private shared. All data members are inherited from Behoerde.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer

    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = (New XmlSerializerFactory).CreateSerializer(GetType(BehoerdeErreichbar))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Serialisiert den Content als XML String
    ''' </summary>
    ''' <returns>XML Content als String</returns>
    Public Overridable Function Serialize() As String
        ' This Serialize is declared Overridable, not Overrides, so it hides Behoerde.Serialize
        ' instead of replacing it. A call through a Behoerde reference runs the base method with
        ' the Behoerde serializer. Because of the XmlInclude on Behoerde, that serializer writes
        ' this instance with an xsi:type of Behoerde.Erreichbar. The other members of this class
        ' hide their Behoerde counterparts in the same way.
        Dim rd As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ms = New MemoryStream
            Dim xws As New XmlWriterSettings
            xws.Indent = True
            xws.IndentChars = ("  ")
            xws.NewLineOnAttributes = True
            Dim xw As XmlWriter = XmlWriter.Create(ms, xws)
            SerializerXml.Serialize(xw, Me)
            ms.Seek(0, SeekOrigin.Begin)
            rd = New StreamReader(ms)
            Serialize = rd.ReadToEnd
        Finally
            If (Not (rd) Is Nothing) Then
                rd.Dispose
            End If
            If (Not (ms) Is Nothing) Then
                ms.Dispose
            End If
        End Try
    End Function

    ''' <summary>
    ''' Deserialisiert den Content und liefert true, wenn Deserialisierung erfolgreich.
    ''' </summary>
    ''' <param name="input">Inhalt</param>
    ''' <param name="obj">Objekt Instanz</param>
    ''' <param name="exception">ggf. Fehlerursache</param>
    ''' <returns>Erfolgreich atu true sonst false</returns>
    Public Shared Function Deserialize(input As String, ByRef obj As BehoerdeErreichbar, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Deserialisiert den Content und liefert true, wenn Deserialisierung erfolgreich.
    ''' </summary>
    ''' <param name="input">Inhalt</param>
    ''' <param name="obj">Objekt Instanz</param>
    ''' <returns>Erfolgreich atu true sonst false</returns>
    Public Shared Function Deserialize(input As String, ByRef obj As BehoerdeErreichbar) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Creates a new <see cref="BehoerdeErreichbar"/> instance.
    ''' </summary>
    Public Shared Function Deserialize(input As String) As BehoerdeErreichbar
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            Deserialize = DirectCast(SerializerXml.Deserialize(XmlReader.Create(sr)), BehoerdeErreichbar)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function

    ''' <summary>
    ''' Creates a new <see cref="BehoerdeErreichbar"/> instance.
    ''' </summary>
    ''' <param name="s">
    ''' Stream of socument to deserialize</param>
    ''' <returns>new created instance of <see cref="BehoerdeErreichbar"/> document</returns>
    Public Shared Function Deserialize(s As Stream) As BehoerdeErreichbar
        Return DirectCast(SerializerXml.Deserialize(s), BehoerdeErreichbar)
    End Function

    ''' <summary>
    ''' Serialisiert das Object und speichert es in die angegebene Datei.
    ''' </summary>
    ''' <param name="fileName">Pfad- und Dateiname</param>
    ''' <param name="exception">aufgetretener Fehler</param>
    ''' <returns>true bei Erfolg</returns>
    Public Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Serialisiert das Object und speichert es in die angegebene Datei
    ''' </summary>
    ''' <param name="fileName">Pfad- und Dateiname</param>
    Public Overridable Sub SaveToFile(fileName As String)
        Dim streamW As StreamWriter = Nothing
        Try
            Dim xml As String = Serialize
            Dim fileInfo As New System.IO.FileInfo(fileName)
            streamW = fileInfo.CreateText
            streamW.WriteLine(xml)
            streamW.Close
        Finally
            If (Not (streamW) Is Nothing) Then
                streamW.Dispose
            End If
        End Try
    End Sub

    '''<summary>
    ''' Deserialisiert das Object aus einer Datei
    ''' </summary>
    ''' <param name="fileName">Pfad- und Dateiname</param>
    ''' <returns>BehoerdeErreichbar object</returns>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As BehoerdeErreichbar, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Deserialisiert das Object aus einer Datei
    ''' </summary>
    ''' <param name="fileName">Pfad- und Dateiname</param>
    ''' <returns>BehoerdeErreichbar object</returns>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As BehoerdeErreichbar) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Deserialisiert das Object aus einer Datei
    ''' </summary>
    ''' <param name="fileName">Pfad- und Dateiname</param>
    ''' <returns>BehoerdeErreichbar object</returns>
    Public Shared Function LoadFromFile(fileName As String) As BehoerdeErreichbar
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            ' Same decoding rule as in Behoerdenkennung.LoadFromFile: byte order mark or UTF-8,
            ' never the XML declaration.
            sr = New StreamReader(fs)
            Dim content As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            Return Deserialize(content)
        Finally
            If (Not (fs) Is Nothing) Then
                fs.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
End Class
