Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

''' <summary>
''' Both members are optional in the output. Element names come from the XmlElement attributes
''' rather than the property names, so renaming a property does not change the XML, but changing an
''' attribute string does.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true,  _
 Namespace:="http://www.xjustiz.de")>  _
Public Class nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenUnterhaltsberechtigePersoneneigenesEinkommenUnterhaltsberechtigePersonenEhegatteOderEingetragenerLebenspartner
    
    ''' <summary>
    ''' Backing field for ref.ehegatteOderEingetragenerLebenspartner. When it is Nothing,
    ''' ShouldSerializerefehegatteOderEingetragenerLebenspartner returns False and the element is
    ''' left out of the output.
    ''' </summary>
    Private mrefehegatteOderEingetragenerLebenspartner As TypeGDSRefRollennummer
    
    ''' <summary>
    ''' Null and empty are treated alike on output. Setting "" and then serializing and
    ''' deserializing gives back Nothing, because no einkommen.artUndHoehe element is written for
    ''' the empty value.
    ''' </summary>
    Private meinkommenartUndHoehe As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("ref.ehegatteOderEingetragenerLebenspartner")>  _
    Public Property refehegatteOderEingetragenerLebenspartner() As TypeGDSRefRollennummer
        Get
            Return Me.mrefehegatteOderEingetragenerLebenspartner
        End Get
        Set
            Me.mrefehegatteOderEingetragenerLebenspartner = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("einkommen.artUndHoehe")>  _
    Public Property einkommenartUndHoehe() As String
        Get
            Return Me.meinkommenartUndHoehe
        End Get
        Set
            Me.meinkommenartUndHoehe = value
        End Set
    End Property


#Region "Serialize/Deserialize"
    
    ''' <summary>
    ''' Serializer cache for this class only. It stays Nothing until SerializerXml is first read,
    ''' and every later call reuses the same instance.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer
    
    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            ' Building an XmlSerializer is costly, so it is built once here rather than once per
            ' Serialize or Deserialize call.
            If (_serializerXml Is Nothing) Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenUnterhaltsberechtigePersoneneigenesEinkommenUnterhaltsberechtigePersonenEhegatteOderEingetragenerLebenspartner))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' XmlSerializer finds methods named ShouldSerialize plus a property name and skips that
    ''' element when they return False. Being Overridable, a derived class can force or suppress the
    ''' element.
    ''' </summary>
    Public Overridable Function ShouldSerializerefehegatteOderEingetragenerLebenspartner() As Boolean
        Return Not Object.Equals(Me.mrefehegatteOderEingetragenerLebenspartner, Nothing)
    End Function
    
    Public Overridable Function ShouldSerializeeinkommenartUndHoehe() As Boolean
        ' Reads through the property, which returns the field unchanged. For example, "" and
        ' Nothing give False, and "x" gives True.
        Return Not String.IsNullOrEmpty(Me.einkommenartUndHoehe)
    End Function
    
    ''' <summary>
    ''' Serializes the object into memory and returns it as indented text. The writer is given
    ''' two-space indentation.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim _sReader As StreamReader = Nothing
        Dim _memoryStream As MemoryStream = Nothing
        Try
            _memoryStream = New MemoryStream
            Dim settings As XmlWriterSettings = New XmlWriterSettings()
            settings.Indent = True
            settings.IndentChars = ("  ")
            ' With this setting, each attribute on an element, such as the namespace declarations
            ' on the root, starts on its own line.
            settings.NewLineOnAttributes = True
            Dim _xmlWriter As XmlWriter = XmlWriter.Create(_memoryStream, settings)
            SerializerXml.Serialize(_xmlWriter, Me)
            ' After the write, the stream position sits at the end. Without rewinding, ReadToEnd
            ' would return an empty string.
            _memoryStream.Seek(0, SeekOrigin.Begin)
            _sReader = New StreamReader(_memoryStream)
            ' The default XmlWriterSettings encode as UTF-8 and keep the XML declaration. The
            ' StreamReader decodes those bytes back, so the returned string starts with that
            ' declaration.
            Return _sReader.ReadToEnd
        Finally
            ' These run even when Serialize throws. Disposing the reader already closes the memory
            ' stream, so the second Dispose does no harm.
            If (Not (_sReader) Is Nothing) Then
                _sReader.Dispose
            End If
            If (Not (_memoryStream) Is Nothing) Then
                _memoryStream.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Try-style wrapper. Both out parameters are reset first, so on any failure obj is Nothing,
    ''' exception holds the cause, and the function returns False instead of throwing.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenUnterhaltsberechtigePersoneneigenesEinkommenUnterhaltsberechtigePersonenEhegatteOderEingetragenerLebenspartner, ByRef exception As System.Exception) As Boolean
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
    ''' Same as the three-argument form, but the exception is thrown away and the caller sees only
    ''' the Boolean.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenUnterhaltsberechtigePersoneneigenesEinkommenUnterhaltsberechtigePersonenEhegatteOderEingetragenerLebenspartner) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Throwing form. A null input fails in the StringReader constructor. Malformed XML or an
    ''' unexpected root element comes out of XmlSerializer as an InvalidOperationException.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenUnterhaltsberechtigePersoneneigenesEinkommenUnterhaltsberechtigePersonenEhegatteOderEingetragenerLebenspartner
        Dim _sReader As StringReader = Nothing
        Try
            _sReader = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(_sReader)), nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenUnterhaltsberechtigePersoneneigenesEinkommenUnterhaltsberechtigePersonenEhegatteOderEingetragenerLebenspartner)
        Finally
            If (Not (_sReader) Is Nothing) Then
                _sReader.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Reads from the stream's current position and leaves the stream open, so the caller keeps
    ''' ownership and must close it.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenUnterhaltsberechtigePersoneneigenesEinkommenUnterhaltsberechtigePersonenEhegatteOderEingetragenerLebenspartner
        Return CType(SerializerXml.Deserialize(s), nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenUnterhaltsberechtigePersoneneigenesEinkommenUnterhaltsberechtigePersonenEhegatteOderEingetragenerLebenspartner)
    End Function
    
        
    ''' <summary>
    ''' Try-style wrapper around the throwing SaveToFile. It returns False and hands back the
    ''' exception instead of throwing.
    ''' </summary>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    ''' <summary>
    ''' The text is produced before the file is touched, so a serialization failure leaves an
    ''' existing file unchanged. CreateText creates the file or truncates it and writes UTF-8, and
    ''' WriteLine adds a line break after the XML.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim _sWriter As StreamWriter = Nothing
        Try
            Dim _serializedTextString As String = Me.Serialize
            Dim _writer As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            _sWriter = _writer.CreateText
            _sWriter.WriteLine(_serializedTextString)
            _sWriter.Close
        Finally
            If (Not (_sWriter) Is Nothing) Then
                _sWriter.Dispose
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' Try-style wrapper. obj is Nothing whenever the result is False, including for a missing
    ''' file.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenUnterhaltsberechtigePersoneneigenesEinkommenUnterhaltsberechtigePersonenEhegatteOderEingetragenerLebenspartner, ByRef exception As System.Exception) As Boolean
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
    
    ''' <summary>
    ''' Discards the exception and reports only success or failure.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenUnterhaltsberechtigePersoneneigenesEinkommenUnterhaltsberechtigePersonenEhegatteOderEingetragenerLebenspartner) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' FileMode.Open needs an existing file, otherwise a FileNotFoundException is thrown. The whole
    ''' file is read and both streams are closed before parsing, so the file is not held open while
    ''' Deserialize runs.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenUnterhaltsberechtigePersoneneigenesEinkommenUnterhaltsberechtigePersonenEhegatteOderEingetragenerLebenspartner
        Dim _stream As FileStream = Nothing
        Dim _sReader As StreamReader = Nothing
        Try
            _stream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            _sReader = New StreamReader(_stream)
            Dim xmlString As String = _sReader.ReadToEnd
            _sReader.Close
            _stream.Close
            Return Deserialize(xmlString)
        Finally
            ' These cover the case where the read throws before the explicit Close calls. Calling
            ' Dispose after Close has no further effect.
            If (Not (_stream) Is Nothing) Then
                _stream.Dispose
            End If
            If (Not (_sReader) Is Nothing) Then
                _sReader.Dispose
            End If
        End Try
    End Function
#End Region
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true,  _
 Namespace:="http://www.xjustiz.de")>  _
Public Class nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenUnterhaltsberechtigePersoneneigenesEinkommenUnterhaltsberechtigePersonenKinder
    
    ''' <summary>
    ''' Holds a single TypeGDSRefRollennummer, so one instance of this class describes one
    ''' ref.kinder entry together with its own income text.
    ''' </summary>
    Private mrefkinder As TypeGDSRefRollennummer
    
    ''' <summary>
    ''' Shares the element name einkommen.artUndHoehe with the spouse class, and null and empty are
    ''' omitted in the same way.
    ''' </summary>
    Private meinkommenartUndHoehe As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("ref.kinder")>  _
    Public Property refkinder() As TypeGDSRefRollennummer
        Get
            Return Me.mrefkinder
        End Get
        Set
            Me.mrefkinder = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("einkommen.artUndHoehe")>  _
    Public Property einkommenartUndHoehe() As String
        Get
            Return Me.meinkommenartUndHoehe
        End Get
        Set
            Me.meinkommenartUndHoehe = value
        End Set
    End Property


#Region "Serialize/Deserialize"
    
    ''' <summary>
    ''' Separate from the other classes' caches, because each serializer is built for exactly one
    ''' type.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer
    
    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenUnterhaltsberechtigePersoneneigenesEinkommenUnterhaltsberechtigePersonenKinder))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Returns False only when no reference is set. The serializer then writes no ref.kinder
    ''' element.
    ''' </summary>
    Public Overridable Function ShouldSerializerefkinder() As Boolean
        Return Not Object.Equals(Me.mrefkinder, Nothing)
    End Function
    
    ''' <summary>
    ''' An empty string counts as absent, so "" is not written and comes back as Nothing after a
    ''' round trip.
    ''' </summary>
    Public Overridable Function ShouldSerializeeinkommenartUndHoehe() As Boolean
        Return Not String.IsNullOrEmpty(Me.einkommenartUndHoehe)
    End Function
    
    ''' <summary>
    ''' Produces the same layout as the other classes: UTF-8 text with a declaration, two-space
    ''' indentation and attributes on separate lines.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim _sReader As StreamReader = Nothing
        Dim _memoryStream As MemoryStream = Nothing
        Try
            _memoryStream = New MemoryStream
            Dim settings As XmlWriterSettings = New XmlWriterSettings()
            settings.Indent = True
            settings.IndentChars = ("  ")
            settings.NewLineOnAttributes = True
            Dim _xmlWriter As XmlWriter = XmlWriter.Create(_memoryStream, settings)
            SerializerXml.Serialize(_xmlWriter, Me)
            ' The rewind is required before reading back; without it the result would be empty.
            _memoryStream.Seek(0, SeekOrigin.Begin)
            _sReader = New StreamReader(_memoryStream)
            Return _sReader.ReadToEnd
        Finally
            If (Not (_sReader) Is Nothing) Then
                _sReader.Dispose
            End If
            If (Not (_memoryStream) Is Nothing) Then
                _memoryStream.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' On failure obj stays Nothing, so callers should check the returned Boolean before using obj.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenUnterhaltsberechtigePersoneneigenesEinkommenUnterhaltsberechtigePersonenKinder, ByRef exception As System.Exception) As Boolean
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
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenUnterhaltsberechtigePersoneneigenesEinkommenUnterhaltsberechtigePersonenKinder) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Parses from an in-memory string. Any parse error propagates to the caller.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenUnterhaltsberechtigePersoneneigenesEinkommenUnterhaltsberechtigePersonenKinder
        Dim _sReader As StringReader = Nothing
        Try
            _sReader = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(_sReader)), nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenUnterhaltsberechtigePersoneneigenesEinkommenUnterhaltsberechtigePersonenKinder)
        Finally
            If (Not (_sReader) Is Nothing) Then
                _sReader.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' The caller's stream is neither rewound nor closed here.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenUnterhaltsberechtigePersoneneigenesEinkommenUnterhaltsberechtigePersonenKinder
        Return CType(SerializerXml.Deserialize(s), nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenUnterhaltsberechtigePersoneneigenesEinkommenUnterhaltsberechtigePersonenKinder)
    End Function
    
        
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    ''' <summary>
    ''' Overwrites any existing file at fileName once serialization has succeeded.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim _sWriter As StreamWriter = Nothing
        Try
            Dim _serializedTextString As String = Me.Serialize
            Dim _writer As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            _sWriter = _writer.CreateText
            _sWriter.WriteLine(_serializedTextString)
            _sWriter.Close
        Finally
            If (Not (_sWriter) Is Nothing) Then
                _sWriter.Dispose
            End If
        End Try
    End Sub
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenUnterhaltsberechtigePersoneneigenesEinkommenUnterhaltsberechtigePersonenKinder, ByRef exception As System.Exception) As Boolean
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
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenUnterhaltsberechtigePersoneneigenesEinkommenUnterhaltsberechtigePersonenKinder) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Reads the full text first and then delegates to Deserialize(String), so file and parse
    ''' errors both propagate from here.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenUnterhaltsberechtigePersoneneigenesEinkommenUnterhaltsberechtigePersonenKinder
        Dim _stream As FileStream = Nothing
        Dim _sReader As StreamReader = Nothing
        Try
            _stream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            _sReader = New StreamReader(_stream)
            Dim xmlString As String = _sReader.ReadToEnd
            _sReader.Close
            _stream.Close
            Return Deserialize(xmlString)
        Finally
            If (Not (_stream) Is Nothing) Then
                _stream.Dispose
            End If
            If (Not (_sReader) Is Nothing) Then
                _sReader.Dispose
            End If
        End Try
    End Function
#End Region
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true,  _
 Namespace:="http://www.xjustiz.de")>  _
Public Class nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPO
    
    Private _shouldSerializeanordnungpfaendbarkeitBeiUnterhaltsanspruechen850dZPO As Boolean
    
    ''' <summary>
    ''' Starts as True. A new instance, and a deserialized message that lacks this element, both
    ''' carry True until the value is set.
    ''' </summary>
    Private manordnungpfaendbarkeitBeiUnterhaltsanspruechen850dZPO As Boolean = true
    
    ''' <summary>
    ''' When Nothing, ShouldSerializerefschuldner returns False and no ref.schuldner element is
    ''' written.
    ''' </summary>
    Private mrefschuldner As TypeGDSRefRollennummer
    
    ''' <summary>
    ''' The vomGerichtAuszufuellen property has no XmlElement attribute, so its element name is the
    ''' property name, vomGerichtAuszufuellen.
    ''' </summary>
    Private mvomGerichtAuszufuellen As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellen
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("anordnung.pfaendbarkeitBeiUnterhaltsanspruechen.850dZPO")>  _
    Public Property anordnungpfaendbarkeitBeiUnterhaltsanspruechen850dZPO() As Boolean
        Get
            Return Me.manordnungpfaendbarkeitBeiUnterhaltsanspruechen850dZPO
        End Get
        Set
            Me.manordnungpfaendbarkeitBeiUnterhaltsanspruechen850dZPO = value
            Me._shouldSerializeanordnungpfaendbarkeitBeiUnterhaltsanspruechen850dZPO = true
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("ref.schuldner")>  _
    Public Property refschuldner() As TypeGDSRefRollennummer
        Get
            Return Me.mrefschuldner
        End Get
        Set
            Me.mrefschuldner = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property vomGerichtAuszufuellen() As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPOVomGerichtAuszufuellen
        Get
            Return Me.mvomGerichtAuszufuellen
        End Get
        Set
            Me.mvomGerichtAuszufuellen = value
        End Set
    End Property


#Region "Serialize/Deserialize"
    
    Private Shared _serializerXml As XmlSerializer
    
    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPO))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' The Boolean is boxed and compared with a null reference, which never matches, so this
    ''' returns True for both values. For example, False is written as an element holding "false".
    ''' </summary>
    Public Overridable Function ShouldSerializeanordnungpfaendbarkeitBeiUnterhaltsanspruechen850dZPO() As Boolean
        Return Not Object.Equals(Me.manordnungpfaendbarkeitBeiUnterhaltsanspruechen850dZPO, Nothing)
    End Function
    
    Public Overridable Function ShouldSerializerefschuldner() As Boolean
        Return Not Object.Equals(Me.mrefschuldner, Nothing)
    End Function
    
    Public Overridable Function ShouldSerializevomGerichtAuszufuellen() As Boolean
        ' The nested object is written only when one is assigned. When it is Nothing, the element
        ' is left out.
        Return Not Object.Equals(Me.mvomGerichtAuszufuellen, Nothing)
    End Function
    
    ''' <summary>
    ''' The nested vomGerichtAuszufuellen object is written inside this element by the same
    ''' serializer, not through its own Serialize method.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim _sReader As StreamReader = Nothing
        Dim _memoryStream As MemoryStream = Nothing
        Try
            _memoryStream = New MemoryStream
            Dim settings As XmlWriterSettings = New XmlWriterSettings()
            settings.Indent = True
            settings.IndentChars = ("  ")
            settings.NewLineOnAttributes = True
            Dim _xmlWriter As XmlWriter = XmlWriter.Create(_memoryStream, settings)
            SerializerXml.Serialize(_xmlWriter, Me)
            _memoryStream.Seek(0, SeekOrigin.Begin)
            _sReader = New StreamReader(_memoryStream)
            Return _sReader.ReadToEnd
        Finally
            If (Not (_sReader) Is Nothing) Then
                _sReader.Dispose
            End If
            If (Not (_memoryStream) Is Nothing) Then
                _memoryStream.Dispose
            End If
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPO, ByRef exception As System.Exception) As Boolean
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
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPO) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' A message without the Boolean element deserializes with the flag still True, because the
    ''' field initializer runs before any element is read.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPO
        Dim _sReader As StringReader = Nothing
        Try
            _sReader = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(_sReader)), nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPO)
        Finally
            If (Not (_sReader) Is Nothing) Then
                _sReader.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' As with the other classes, the stream stays open and its position is not reset first.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPO
        Return CType(SerializerXml.Deserialize(s), nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPO)
    End Function
    
        
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    
    ''' <summary>
    ''' Writes the text from Serialize followed by a line break, replacing any previous file
    ''' content.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim _sWriter As StreamWriter = Nothing
        Try
            Dim _serializedTextString As String = Me.Serialize
            Dim _writer As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            _sWriter = _writer.CreateText
            _sWriter.WriteLine(_serializedTextString)
            _sWriter.Close
        Finally
            If (Not (_sWriter) Is Nothing) Then
                _sWriter.Dispose
            End If
        End Try
    End Sub
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPO, ByRef exception As System.Exception) As Boolean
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
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPO) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' The file must exist. The text is read completely and the file is closed before parsing
    ''' begins.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850dZPO
        Dim _stream As FileStream = Nothing
        Dim _sReader As StreamReader = Nothing
        Try
            _stream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            _sReader = New StreamReader(_stream)
            Dim xmlString As String = _sReader.ReadToEnd
            _sReader.Close
            _stream.Close
            Return Deserialize(xmlString)
        Finally
            ' Ensures both handles are released when the file cannot be read.
            If (Not (_stream) Is Nothing) Then
                _stream.Dispose
            End If
            If (Not (_sReader) Is Nothing) Then
                _sReader.Dispose
            End If
        End Try
    End Function
#End Region
End Class
