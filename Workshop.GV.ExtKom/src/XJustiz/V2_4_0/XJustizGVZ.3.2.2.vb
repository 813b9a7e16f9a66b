' Defines XML-serializable data classes for a debt-title record (TypeGVZSchuldtitel) and for
' code-list entries (the base class Code and three code-list subclasses), together with helpers
' that turn each object into an XML string or file and back again. Every class keeps its own
' shared XmlSerializer, built on first use and reused by all of its static and instance helpers.
' Serialize writes through an in-memory stream. SaveToFile builds on Serialize, and LoadFromFile
' reads a file's text and passes it to the string Deserialize. The Boolean overloads wrap those
' throwing calls, catch any exception, and return it through a ByRef parameter. The code-list
' subclasses only preset the listURI and listVersionID attributes they inherit from Code.
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO

Namespace XJustiz.V2_4_0
    ''' <summary>
    ''' Stellt das Strukturdatum "TypeGVZSchuldtitel" bereit.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0")>  _
    <System.SerializableAttribute()>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    <System.ComponentModel.DesignerCategoryAttribute("code")>  _
    <System.Xml.Serialization.XmlTypeAttribute(TypeName:="Type.GVZ.Schuldtitel", [Namespace]:="http://www.xjustiz.de")>  _
    Public Class TypeGVZSchuldtitel
        
        ''' <summary>
        ''' One flag per Date property, set by that property's setter and read by the matching
        ''' ShouldSerialize method. Date is a value type and cannot be Nothing, so these flags are
        ''' the only record of whether a date was ever assigned. Nothing in this class sets them
        ''' back to False.
        ''' </summary>
        Private _shouldSerializerechtsnachfolgezustelldatum As Boolean
        Private _shouldSerializerechtsnachfolgedatum As Boolean
        Private _shouldSerializezustelldatum As Boolean
        Private _shouldSerializetiteldatum As Boolean
        ''' <summary>
        ''' Backing field for titelart. It stays Nothing until something assigns it or reads
        ''' titelart through its getter, and ShouldSerializetitelart tests this field directly.
        ''' </summary>
        Private mtitelart As CodeGVZTitelart
        Private mtitelbezeichnung As String
        Private maktenzeichen As String
        Private mausstellende_Behoerde As TypeGVZSchuldtitelAusstellende_Behoerde
        ''' <summary>
        ''' Unassigned dates hold the Date default, 0001-01-01 00:00. Use the matching
        ''' _shouldSerialize flag, not the value, to tell whether the date was provided.
        ''' </summary>
        Private mtiteldatum As Date
        Private mzustelldatum As Date
        Private mrechtsnachfolgedatum As Date
        Private mrechtsnachfolgezustelldatum As Date
        
        ''' <summary>
        ''' The getter never returns Nothing. If the field is empty, it creates a new
        ''' CodeGVZTitelart whose listURI and listVersionID are already filled in by that class's
        ''' constructor. Assigning Nothing and then reading the property therefore gives a fresh
        ''' empty code, not Nothing.
        ''' </summary>
        Public Property titelart() As CodeGVZTitelart
            Get
                ' This lazy creation has a side effect: merely reading titelart makes
                ' ShouldSerializetitelart return True from then on.
                If (Me.mtitelart Is Nothing) Then
                    Me.mtitelart = New CodeGVZTitelart
                End If
                Return Me.mtitelart
            End Get
            Set
                Me.mtitelart = Value
            End Set
        End Property
        
        ''' <summary>
        ''' Plain string with no lazy default. When it is Nothing, XmlSerializer leaves the element
        ''' out, and when it is an empty string, the element is written empty.
        ''' </summary>
        Public Property titelbezeichnung() As String
            Get
                Return Me.mtitelbezeichnung
            End Get
            Set
                Me.mtitelbezeichnung = Value
            End Set
        End Property
        
        Public Property aktenzeichen() As String
            Get
                Return Me.maktenzeichen
            End Get
            Set
                Me.maktenzeichen = Value
            End Set
        End Property
        
        ''' <summary>
        ''' Works like titelart: the getter creates a new TypeGVZSchuldtitelAusstellende_Behoerde on
        ''' first read, so callers can set members on the result without a null check.
        ''' </summary>
        Public Property ausstellende_Behoerde() As TypeGVZSchuldtitelAusstellende_Behoerde
            Get
                If (Me.mausstellende_Behoerde Is Nothing) Then
                    Me.mausstellende_Behoerde = New TypeGVZSchuldtitelAusstellende_Behoerde
                End If
                Return Me.mausstellende_Behoerde
            End Get
            Set
                Me.mausstellende_Behoerde = Value
            End Set
        End Property
        
        ''' <summary>
        ''' DataType "date" makes XmlSerializer write only the date part. For example, a value of 2
        ''' March at 14:30 is written as that date, and the time is lost on a round trip.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
        Public Property titeldatum() As Date
            Get
                Return Me.mtiteldatum
            End Get
            Set
                Me.mtiteldatum = Value
                ' The flag is set on every assignment, including the default value. Assigning
                ' Date's default therefore still makes the element appear, as 0001-01-01, whereas
                ' never assigning the property leaves it out.
                Me._shouldSerializetiteldatum = true
            End Set
        End Property
        
        ''' <summary>
        ''' Same pattern as titeldatum: a date-only element, emitted only after the setter has run
        ''' at least once. When XmlSerializer reads an XML element into this property, it goes
        ''' through the setter too, so a loaded date is written out again.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
        Public Property zustelldatum() As Date
            Get
                Return Me.mzustelldatum
            End Get
            Set
                Me.mzustelldatum = Value
                Me._shouldSerializezustelldatum = true
            End Set
        End Property
        
        ''' <summary>
        ''' Date-only element, controlled by _shouldSerializerechtsnachfolgedatum through
        ''' ShouldSerializerechtsnachfolgedatum.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
        Public Property rechtsnachfolgedatum() As Date
            Get
                Return Me.mrechtsnachfolgedatum
            End Get
            Set
                Me.mrechtsnachfolgedatum = Value
                Me._shouldSerializerechtsnachfolgedatum = true
            End Set
        End Property
        
        ''' <summary>
        ''' Date-only element, emitted only once the setter has run, because the flag it raises is
        ''' what ShouldSerializerechtsnachfolgezustelldatum returns.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
        Public Property rechtsnachfolgezustelldatum() As Date
            Get
                Return Me.mrechtsnachfolgezustelldatum
            End Get
            Set
                Me.mrechtsnachfolgezustelldatum = Value
                Me._shouldSerializerechtsnachfolgezustelldatum = true
            End Set
        End Property
        
        ''' <summary>
        ''' Builds the serializer for this type on the first request and keeps it in sSerializer.
        ''' Every later Serialize, Deserialize and LoadFromFile call on this class reuses it instead
        ''' of generating a new one.
        ''' </summary>
        Private Shared ReadOnly Property Serializer() As XmlSerializer
            Get
                ' The check and the assignment are not locked together, so two threads making the
                ' first call at the same moment may each build a serializer; the last assignment
                ' is the one kept.
                If (TypeGVZSchuldtitel.sSerializer Is Nothing) Then
                    TypeGVZSchuldtitel.sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(TypeGVZSchuldtitel))
                End If
                Return TypeGVZSchuldtitel.sSerializer
            End Get
        End Property
        
        ''' <summary>
        ''' Shared by all instances of TypeGVZSchuldtitel and filled only through the Serializer
        ''' property.
        ''' </summary>
        Private Shared sSerializer As XmlSerializer
        
        ''' <summary>
        ''' XmlSerializer calls public methods named ShouldSerialize plus the property name to
        ''' decide whether to write that member. Returning the flag means titeldatum is omitted
        ''' until its setter has been called. The method is Overridable, so a subclass can replace
        ''' the rule.
        ''' </summary>
        Public Overridable Function ShouldSerializetiteldatum() As Boolean
            Return Me._shouldSerializetiteldatum
        End Function
        
        Public Overridable Function ShouldSerializezustelldatum() As Boolean
            Return Me._shouldSerializezustelldatum
        End Function
        
        Public Overridable Function ShouldSerializerechtsnachfolgedatum() As Boolean
            Return Me._shouldSerializerechtsnachfolgedatum
        End Function
        
        Public Overridable Function ShouldSerializerechtsnachfolgezustelldatum() As Boolean
            Return Me._shouldSerializerechtsnachfolgezustelldatum
        End Function
        
        ''' <summary>
        ''' Tests the backing field, not the property, so checking does not itself create a titelart
        ''' instance. It returns True after an assignment of a non-Nothing value, or after any read
        ''' of titelart has created the default instance.
        ''' </summary>
        Public Overridable Function ShouldSerializetitelart() As Boolean
            Return Not (System.Object.Equals(Me.mtitelart, Nothing))
        End Function
        
        ''' <summary>
        ''' Same rule as ShouldSerializetitelart: ausstellende_Behoerde is written only when its
        ''' field holds an object, whether assigned or created by a read of the getter.
        ''' </summary>
        Public Overridable Function ShouldSerializeausstellende_Behoerde() As Boolean
            Return Not (System.Object.Equals(Me.mausstellende_Behoerde, Nothing))
        End Function
        
        ''' <summary>
        ''' Serializes this object into a MemoryStream through an XmlWriter with default settings,
        ''' then reads the bytes back as text. The result is a complete XML document string, not a
        ''' fragment.
        ''' </summary>
        Public Overridable Function Serialize() As String
            Dim reader As StreamReader = Nothing
            Dim stream As MemoryStream = Nothing
            Try 
                stream = New MemoryStream
                Dim settings As XmlWriterSettings = New XmlWriterSettings
                ' With default XmlWriterSettings the output is encoded as UTF-8. The StreamReader
                ' below detects that encoding when it turns the bytes back into a string.
                Dim writer As XmlWriter = XmlWriter.Create(stream, settings)
                TypeGVZSchuldtitel.Serializer.Serialize(writer, Me)
                ' After serialization the stream position sits at its end. Without rewinding,
                ' ReadToEnd would start there and return an empty string.
                stream.Seek(0,SeekOrigin.Begin)
                reader = New StreamReader(stream)
                Return reader.ReadToEnd
            Finally
                If (Not (reader) Is Nothing) Then
                    reader.Dispose
                End If
                If (Not (stream) Is Nothing) Then
                    stream.Dispose
                End If
            End Try
        End Function
        
        ''' <summary>
        ''' Non-throwing form: both outputs are cleared first, so after a failure obj is Nothing and
        ''' exception holds whatever was thrown. Typical causes are malformed XML, an unexpected
        ''' root element or a Nothing input. Returns True only when the string overload of
        ''' Deserialize completes.
        ''' </summary>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGVZSchuldtitel,ByRef exception As Exception) As Boolean
            exception = Nothing
            ' Clearing obj before the attempt means a caller's old value never survives a failed
            ' parse.
            obj = Nothing
            Try 
                obj = TypeGVZSchuldtitel.Deserialize(input)
                Return true
            Catch ex As Exception
                exception = ex
                Return false
            End Try
        End Function
        
        ''' <summary>
        ''' Same as the three-argument overload, but the exception is discarded, so the caller
        ''' learns only success or failure.
        ''' </summary>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGVZSchuldtitel) As Boolean
            Dim exception As Exception = Nothing
            Return TypeGVZSchuldtitel.Deserialize(input, obj, exception)
        End Function
        
        ''' <summary>
        ''' Throwing form that the other string overloads delegate to. It wraps the text in a
        ''' StringReader and an XmlReader and casts the serializer's result to TypeGVZSchuldtitel.
        ''' Any exception reaches the caller.
        ''' </summary>
        Public Shared Function Deserialize(ByVal input As String) As TypeGVZSchuldtitel
            Dim sr As StringReader = Nothing
            Try 
                ' A Nothing input makes the StringReader constructor throw before any parsing
                ' starts.
                sr = New StringReader(input)
                Return CType(TypeGVZSchuldtitel.Serializer.Deserialize(XmlReader.Create(sr)),TypeGVZSchuldtitel)
            Finally
                If (Not (sr) Is Nothing) Then
                    sr.Dispose
                End If
            End Try
        End Function
        
        ''' <summary>
        ''' Reads from the caller's stream starting at its current position. The stream is neither
        ''' rewound nor closed here, so its owner must dispose it.
        ''' </summary>
        Public Shared Function Deserialize(ByVal s As Stream) As TypeGVZSchuldtitel
            Return CType(TypeGVZSchuldtitel.Serializer.Deserialize(s),TypeGVZSchuldtitel)
        End Function
        
        ''' <summary>
        ''' Non-throwing form of SaveToFile: exception is cleared, and any error from serializing,
        ''' creating or writing the file is returned through it with a False result.
        ''' </summary>
        Public Overridable Function SaveToFile(ByVal fileName As String,ByRef exception As Exception) As Boolean
            exception = Nothing
            Try 
                Me.SaveToFile(fileName)
                Return true
            Catch e As Exception
                exception = e
                Return false
            End Try
        End Function
        
        ''' <summary>
        ''' Produces the XML text first and only then opens the file, so a serialization error
        ''' leaves an existing file untouched. The file is created new or overwritten completely.
        ''' </summary>
        Public Overridable Sub SaveToFile(ByVal fileName As String)
            Dim writer As StreamWriter = Nothing
            Try 
                ' This call runs before CreateText on purpose: if it throws, no file handle has
                ' been opened yet.
                Dim serialized As String = Me.Serialize
                Dim info As FileInfo = New FileInfo(fileName)
                ' CreateText creates the file, or truncates an existing one, for writing UTF-8
                ' text. A missing directory or a denied path raises an exception here.
                writer = info.CreateText
                writer.WriteLine(serialized)
                writer.Close
            Finally
                If (Not (writer) Is Nothing) Then
                    writer.Dispose
                End If
            End Try
        End Sub
        
        ''' <summary>
        ''' Non-throwing wrapper around LoadFromFile(fileName). obj and exception are reset first,
        ''' so a missing file, an unreadable file or invalid XML gives False, obj Nothing and the
        ''' thrown exception.
        ''' </summary>
        Public Shared Function LoadFromFile(ByVal fileName As String,ByRef obj As TypeGVZSchuldtitel,ByRef exception As Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try 
                obj = TypeGVZSchuldtitel.LoadFromFile(fileName)
                Return true
            Catch ex As Exception
                exception = ex
                Return false
            End Try
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String,ByRef obj As TypeGVZSchuldtitel) As Boolean
            Dim exception As Exception = Nothing
            Return TypeGVZSchuldtitel.LoadFromFile(fileName, obj, exception)
        End Function
        
        ''' <summary>
        ''' Reads the whole file into a string and parses it through Deserialize(String), so file
        ''' reading and XML parsing stay two separate steps. The Finally block also disposes both
        ''' streams when either step throws.
        ''' </summary>
        Public Shared Function LoadFromFile(ByVal fileName As String) As TypeGVZSchuldtitel
            Dim file As FileStream = Nothing
            Dim sr As StreamReader = Nothing
            Try 
                ' FileMode.Open requires an existing file; if the file does not exist,
                ' FileNotFoundException is thrown.
                file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                sr = New StreamReader(file)
                ' The whole file is held in memory before parsing. The reader chooses the text
                ' encoding from a byte-order mark if there is one, otherwise UTF-8.
                Dim xmlString As String = sr.ReadToEnd
                sr.Close
                file.Close
                ' Both streams are already closed at this point, so parsing works on the in-memory
                ' string only. The Dispose calls in Finally then act on streams that are already
                ' closed.
                Return TypeGVZSchuldtitel.Deserialize(xmlString)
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
'''Codeliste gvz.titelart
'''</summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0")>  _
<System.SerializableAttribute()>  _
<System.Diagnostics.DebuggerStepThroughAttribute()>  _
<System.ComponentModel.DesignerCategoryAttribute("code")>  _
<System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.GVZ.Titelart", [Namespace]:="http://www.xjustiz.de")>  _
Public Class CodeGVZTitelart
    Inherits Code
    
    ''' <summary>
    ''' A separate serializer for this derived type, built on first use, so a CodeGVZTitelart is
    ''' read and written as the root element in its own right rather than through the Code
    ''' serializer.
    ''' </summary>
    Private Shared ReadOnly Property Serializer() As XmlSerializer
        Get
            If (CodeGVZTitelart.sSerializer Is Nothing) Then
                CodeGVZTitelart.sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(CodeGVZTitelart))
            End If
            Return CodeGVZTitelart.sSerializer
        End Get
    End Property
    
    ''' <summary>
    ''' Holds only the CodeGVZTitelart serializer and is separate from Code.sSerializer, because
    ''' shared fields are not shared between a base and a derived class here.
    ''' </summary>
    Private Shared sSerializer As XmlSerializer
    
    '''<summary>
    '''Serializes current CodeGVZTitelart object into an XML document
    '''</summary>
    '''<returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        ' This method has no Overrides keyword, so it hides Code.Serialize instead of overriding
        ' it. A call made through a variable typed as Code runs Code.Serialize and the Code
        ' serializer, even when the object is a CodeGVZTitelart.
        Dim reader As StreamReader = Nothing
        Dim stream As MemoryStream = Nothing
        Try 
            stream = New MemoryStream
            Dim settings As XmlWriterSettings = New XmlWriterSettings
            Dim writer As XmlWriter = XmlWriter.Create(stream, settings)
            CodeGVZTitelart.Serializer.Serialize(writer, Me)
            stream.Seek(0,SeekOrigin.Begin)
            reader = New StreamReader(stream)
            Return reader.ReadToEnd
        Finally
            If (Not (reader) Is Nothing) Then
                reader.Dispose
            End If
            If (Not (stream) Is Nothing) Then
                stream.Dispose
            End If
        End Try
    End Function
    
    '''<summary>
    '''Deserializes xml markup into an CodeGVZTitelart object
    '''</summary>
    '''<param name="input">string xml markup to deserialize</param>
    '''<param name="obj">Output CodeGVZTitelart object</param>
    '''<param name="exception">output Exception value if deserialize failed</param>
    '''<returns>true if this CodeGVZTitelart is deserialized, false otherwise</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGVZTitelart,ByRef exception As Exception) As Boolean
        ' Clears both outputs, then tries the throwing string overload. On any exception, obj
        ' stays Nothing and the exception is handed back with False.
        exception = Nothing
        obj = Nothing
        Try 
            obj = CodeGVZTitelart.Deserialize(input)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Convenience overload for callers that only need success or failure; any exception from
    ''' parsing is dropped.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGVZTitelart) As Boolean
        Dim exception As Exception = Nothing
        Return CodeGVZTitelart.Deserialize(input, obj, exception)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As CodeGVZTitelart
        Dim sr As StringReader = Nothing
        Try 
            ' Passing Nothing as input throws ArgumentNullException here, and the Boolean
            ' overloads turn that into a False result.
            sr = New StringReader(input)
            Return CType(CodeGVZTitelart.Serializer.Deserialize(XmlReader.Create(sr)),CodeGVZTitelart)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Leaves ownership of the stream with the caller. Parsing begins at the stream's current
    ''' position.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As CodeGVZTitelart
        Return CType(CodeGVZTitelart.Serializer.Deserialize(s),CodeGVZTitelart)
    End Function
    
    '''<summary>
    '''Serializes current CodeGVZTitelart object into file
    '''</summary>
    '''<param name="fileName">full path of output xml file</param>
    '''<param name="exception">output Exception value if failed</param>
    '''<returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String,ByRef exception As Exception) As Boolean
        ' Returns False with the caught exception instead of throwing, for callers that prefer a
        ' status result.
        exception = Nothing
        Try 
            Me.SaveToFile(fileName)
            Return true
        Catch e As Exception
            exception = e
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Serializes before creating the file so that a failure cannot leave an empty or truncated
    ''' file behind. WriteLine adds a line break after the XML text.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim writer As StreamWriter = Nothing
        Try 
            ' Resolves to this class's Serialize, so the root element follows the CodeGVZTitelart
            ' type mapping.
            Dim serialized As String = Me.Serialize
            Dim info As FileInfo = New FileInfo(fileName)
            writer = info.CreateText
            writer.WriteLine(serialized)
            writer.Close
        Finally
            If (Not (writer) Is Nothing) Then
                writer.Dispose
            End If
        End Try
    End Sub
    
    '''<summary>
    '''Deserializes xml markup from file into an CodeGVZTitelart object
    '''</summary>
    '''<param name="fileName">string xml file to load and deserialize</param>
    '''<param name="obj">Output CodeGVZTitelart object</param>
    '''<param name="exception">output Exception value if deserialize failed</param>
    '''<returns>true if this CodeGVZTitelart is loaded successfully, false otherwise</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String,ByRef obj As CodeGVZTitelart,ByRef exception As Exception) As Boolean
        ' Resets both outputs and reports every exception from LoadFromFile(fileName) through the
        ' ByRef parameter instead of throwing it.
        exception = Nothing
        obj = Nothing
        Try 
            obj = CodeGVZTitelart.LoadFromFile(fileName)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String,ByRef obj As CodeGVZTitelart) As Boolean
        Dim exception As Exception = Nothing
        Return CodeGVZTitelart.LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Reads the whole file as text and then parses it like the string Deserialize, so an encoding
    ''' problem and an XML problem surface from different steps.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As CodeGVZTitelart
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            ' The file must already exist. It is opened for reading only.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            Return CodeGVZTitelart.Deserialize(xmlString)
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
    ''' XmlSerializer builds objects through this parameterless constructor, so these presets are in
    ''' place before any XML values are applied.
    ''' </summary>
    Public Sub New()
        MyBase.New
        ' During deserialization, listURI and listVersionID attributes present in the XML replace
        ' these presets, and missing ones keep them. A newly created object therefore always
        ' serializes with both attributes.
        Me.listURI = "urn:xoev-de:xjustiz:codeliste:gvz.titelart"
        Me.listVersionID = "2.0"
    End Sub
End Class

'''<summary>
'''Stellt das Strukturdatum "Code" bereit.
'''</summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0")>  _
<System.SerializableAttribute()>  _
<System.Diagnostics.DebuggerStepThroughAttribute()>  _
<System.ComponentModel.DesignerCategoryAttribute("code")>  _
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://xoev.de/schemata/code/1_0")>  _
<System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGVZZinsmethode)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGVZTitelart)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGVZRollenbezeichnung)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGVZBuchungsart)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGVZAuftragsart)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSPersonalstatut)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSBNotKEreignisse)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSBNotKBereiche)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSRegisterzeichen)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSJustizvollzug)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSTelekommunikationszusatz)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSTelekommunikationsart)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSStaaten)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSRollenbezeichnung)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSRechtsform)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSGerichte)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSZuzustellendes_Schriftstueck)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSZinstyp)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSZinsberechnung)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSWaehrung)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSVerweistyp)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSTerminsart)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSTeilaktentyp)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSSprachen)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSSendungsinhalt)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSSachgebiet)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSRVTraeger)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSKanzleiform)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSIntervall)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSGeschlecht)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSFamilienstand)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSEreignisTermin)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSEreignisAktenzeichenmitteilung)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSDokumenttyp)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSDateiformatTyp3ex)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSBestandteiltyp)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSAnschriftstyp)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSAnredePartei)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSAnredePV)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSAktenzeichenart)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSAktentyp)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CodeGDSAktenreferenzart))>  _
Public Class Code
    
    ''' <summary>
    ''' Backing fields for the four public properties. A field left as Nothing is simply left out
    ''' when serialized.
    ''' </summary>
    Private mcode As String
    Private mname As String
    Private mlistURI As String
    Private mlistVersionID As String
    
    ''' <summary>
    ''' Form Unqualified makes the element carry no namespace prefix, even though the type itself is
    ''' in the XÖV code namespace. DataType "token" maps it to that XML Schema string type.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="token")>  _
    Public Property code() As String
        Get
            Return Me.mcode
        End Get
        Set
            Me.mcode = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="normalizedString")>  _
    Public Property name() As String
        Get
            Return Me.mname
        End Get
        Set
            Me.mname = Value
        End Set
    End Property
    
    ''' <summary>
    ''' listURI and listVersionID are written as attributes on the element, not as child elements.
    ''' This base class does not preset them, so a plain Code writes them only if they are assigned.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="anyURI")>  _
    Public Property listURI() As String
        Get
            Return Me.mlistURI
        End Get
        Set
            Me.mlistURI = Value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="normalizedString")>  _
    Public Property listVersionID() As String
        Get
            Return Me.mlistVersionID
        End Get
        Set
            Me.mlistVersionID = Value
        End Set
    End Property
    
    ''' <summary>
    ''' The serializer for the base type is built on first use. Through the XmlInclude list on the
    ''' class, it also knows every listed derived code type, so it can write and read those objects
    ''' when they are passed in as a Code.
    ''' </summary>
    Private Shared ReadOnly Property Serializer() As XmlSerializer
        Get
            If (Code.sSerializer Is Nothing) Then
                Code.sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(Code))
            End If
            Return Code.sSerializer
        End Get
    End Property
    
    Private Shared sSerializer As XmlSerializer
    
    '''<summary>
    '''Serializes current Code object into an XML document
    '''</summary>
    '''<returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        Dim reader As StreamReader = Nothing
        Dim stream As MemoryStream = Nothing
        Try 
            stream = New MemoryStream
            Dim settings As XmlWriterSettings = New XmlWriterSettings
            Dim writer As XmlWriter = XmlWriter.Create(stream, settings)
            ' When Me is a derived code-list object, this base serializer still handles it because
            ' of XmlInclude, and it marks the element with xsi:type naming the derived type so
            ' that reading it back creates the same class.
            Serializer.Serialize(writer, Me)
            stream.Seek(0,SeekOrigin.Begin)
            reader = New StreamReader(stream)
            Return reader.ReadToEnd
        Finally
            If (Not (reader) Is Nothing) Then
                reader.Dispose
            End If
            If (Not (stream) Is Nothing) Then
                stream.Dispose
            End If
        End Try
    End Function
    
    '''<summary>
    '''Deserializes xml markup into an Code object
    '''</summary>
    '''<param name="input">string xml markup to deserialize</param>
    '''<param name="obj">Output Code object</param>
    '''<param name="exception">output Exception value if deserialize failed</param>
    '''<returns>true if this Code is deserialized, false otherwise</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As Code,ByRef exception As Exception) As Boolean
        ' Clears the outputs and then tries Code.Deserialize(input). Success returns True with the
        ' parsed object, and any exception returns False with that exception.
        exception = Nothing
        obj = Nothing
        Try 
            obj = Code.Deserialize(input)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As Code) As Boolean
        Dim exception As Exception = Nothing
        Return Code.Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Returns whatever type the XML names. Through xsi:type and the XmlInclude list, the result
    ''' can be an instance of a derived code class typed as Code.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As Code
        Dim sr As StringReader = Nothing
        Try 
            sr = New StringReader(input)
            Return CType(Code.Serializer.Deserialize(XmlReader.Create(sr)),Code)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Does not dispose or rewind the given stream. Its owner keeps it and must close it.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As Code
        Return CType(Code.Serializer.Deserialize(s),Code)
    End Function
    
    '''<summary>
    '''Serializes current Code object into file
    '''</summary>
    '''<param name="fileName">full path of output xml file</param>
    '''<param name="exception">output Exception value if failed</param>
    '''<returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String,ByRef exception As Exception) As Boolean
        ' Catches every failure of SaveToFile(fileName) and returns it through the ByRef parameter
        ' with a False result.
        exception = Nothing
        Try 
            Me.SaveToFile(fileName)
            Return true
        Catch e As Exception
            exception = e
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Serializes first, then creates or overwrites the target file, writes the XML followed by a
    ''' line break, and closes the writer. The Finally block disposes it on the error path too.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim writer As StreamWriter = Nothing
        Try 
            Dim serialized As String = Me.Serialize
            Dim info As FileInfo = New FileInfo(fileName)
            writer = info.CreateText
            writer.WriteLine(serialized)
            writer.Close
        Finally
            If (Not (writer) Is Nothing) Then
                writer.Dispose
            End If
        End Try
    End Sub
    
    '''<summary>
    '''Deserializes xml markup from file into an Code object
    '''</summary>
    '''<param name="fileName">string xml file to load and deserialize</param>
    '''<param name="obj">Output Code object</param>
    '''<param name="exception">output Exception value if deserialize failed</param>
    '''<returns>true if this Code is loaded successfully, false otherwise</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String,ByRef obj As Code,ByRef exception As Exception) As Boolean
        ' Resets obj and exception, then loads through the throwing overload. A missing file, a
        ' read error or invalid XML all end as False with the caught exception.
        exception = Nothing
        obj = Nothing
        Try 
            obj = Code.LoadFromFile(fileName)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String,ByRef obj As Code) As Boolean
        Dim exception As Exception = Nothing
        Return Code.LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Opens an existing file read-only, reads all text, closes both streams and parses the text
    ''' with Code.Deserialize(String). The Finally block covers every path where an exception occurs
    ''' before the closes.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As Code
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            Return Code.Deserialize(xmlString)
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
'''Codeliste gvz.zinsmethode
'''</summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0")>  _
<System.SerializableAttribute()>  _
<System.Diagnostics.DebuggerStepThroughAttribute()>  _
<System.ComponentModel.DesignerCategoryAttribute("code")>  _
<System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.GVZ.Zinsmethode", [Namespace]:="http://www.xjustiz.de")>  _
Public Class CodeGVZZinsmethode
    Inherits Code
    
    ''' <summary>
    ''' The CodeGVZZinsmethode serializer, built on first use and stored in this class's own shared
    ''' field.
    ''' </summary>
    Private Shared ReadOnly Property Serializer() As XmlSerializer
        Get
            If (CodeGVZZinsmethode.sSerializer Is Nothing) Then
                CodeGVZZinsmethode.sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(CodeGVZZinsmethode))
            End If
            Return CodeGVZZinsmethode.sSerializer
        End Get
    End Property
    
    Private Shared sSerializer As XmlSerializer
    
    '''<summary>
    '''Serializes current CodeGVZZinsmethode object into an XML document
    '''</summary>
    '''<returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        ' Hides Code.Serialize because Overrides is missing. Only calls made through a
        ' CodeGVZZinsmethode-typed reference reach this version and its serializer.
        Dim reader As StreamReader = Nothing
        Dim stream As MemoryStream = Nothing
        Try 
            stream = New MemoryStream
            Dim settings As XmlWriterSettings = New XmlWriterSettings
            Dim writer As XmlWriter = XmlWriter.Create(stream, settings)
            CodeGVZZinsmethode.Serializer.Serialize(writer, Me)
            stream.Seek(0,SeekOrigin.Begin)
            reader = New StreamReader(stream)
            Return reader.ReadToEnd
        Finally
            If (Not (reader) Is Nothing) Then
                reader.Dispose
            End If
            If (Not (stream) Is Nothing) Then
                stream.Dispose
            End If
        End Try
    End Function
    
    '''<summary>
    '''Deserializes xml markup into an CodeGVZZinsmethode object
    '''</summary>
    '''<param name="input">string xml markup to deserialize</param>
    '''<param name="obj">Output CodeGVZZinsmethode object</param>
    '''<param name="exception">output Exception value if deserialize failed</param>
    '''<returns>true if this CodeGVZZinsmethode is deserialized, false otherwise</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGVZZinsmethode,ByRef exception As Exception) As Boolean
        ' Status-returning wrapper: obj is Nothing and exception is set whenever the throwing
        ' string overload fails.
        exception = Nothing
        obj = Nothing
        Try 
            obj = CodeGVZZinsmethode.Deserialize(input)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGVZZinsmethode) As Boolean
        Dim exception As Exception = Nothing
        Return CodeGVZZinsmethode.Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Wraps the text in a StringReader and an XmlReader and casts the serializer's result to
    ''' CodeGVZZinsmethode. Parsing errors are passed to the caller.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As CodeGVZZinsmethode
        Dim sr As StringReader = Nothing
        Try 
            sr = New StringReader(input)
            Return CType(CodeGVZZinsmethode.Serializer.Deserialize(XmlReader.Create(sr)),CodeGVZZinsmethode)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal s As Stream) As CodeGVZZinsmethode
        Return CType(CodeGVZZinsmethode.Serializer.Deserialize(s),CodeGVZZinsmethode)
    End Function
    
    '''<summary>
    '''Serializes current CodeGVZZinsmethode object into file
    '''</summary>
    '''<param name="fileName">full path of output xml file</param>
    '''<param name="exception">output Exception value if failed</param>
    '''<returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String,ByRef exception As Exception) As Boolean
        exception = Nothing
        Try 
            Me.SaveToFile(fileName)
            Return true
        Catch e As Exception
            exception = e
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Writes the output of this class's Serialize to the file. A failure while serializing happens
    ''' before the file is opened, so an existing file keeps its contents.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim writer As StreamWriter = Nothing
        Try 
            Dim serialized As String = Me.Serialize
            Dim info As FileInfo = New FileInfo(fileName)
            writer = info.CreateText
            writer.WriteLine(serialized)
            writer.Close
        Finally
            If (Not (writer) Is Nothing) Then
                writer.Dispose
            End If
        End Try
    End Sub
    
    '''<summary>
    '''Deserializes xml markup from file into an CodeGVZZinsmethode object
    '''</summary>
    '''<param name="fileName">string xml file to load and deserialize</param>
    '''<param name="obj">Output CodeGVZZinsmethode object</param>
    '''<param name="exception">output Exception value if deserialize failed</param>
    '''<returns>true if this CodeGVZZinsmethode is loaded successfully, false otherwise</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String,ByRef obj As CodeGVZZinsmethode,ByRef exception As Exception) As Boolean
        ' Non-throwing load: resets the outputs, then returns False with the exception if opening,
        ' reading or parsing the file fails.
        exception = Nothing
        obj = Nothing
        Try 
            obj = CodeGVZZinsmethode.LoadFromFile(fileName)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String,ByRef obj As CodeGVZZinsmethode) As Boolean
        Dim exception As Exception = Nothing
        Return CodeGVZZinsmethode.LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Loads the full file text first, then parses it with the string Deserialize of this class, so
    ''' the same parsing rules apply as for in-memory input.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As CodeGVZZinsmethode
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            Return CodeGVZZinsmethode.Deserialize(xmlString)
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
    ''' Presets the code-list identity so that new instances serialize with it. Values read from XML
    ''' replace these presets during deserialization.
    ''' </summary>
    Public Sub New()
        MyBase.New
        ' These fixed strings are the only difference in state between this class and a plain
        ' Code.
        Me.listURI = "urn:xoev-de:xjustiz:codeliste:gvz.zinsmethode"
        Me.listVersionID = "2.0"
    End Sub
End Class

'''<summary>
'''Codeliste gvz.rollenbezeichnung
'''</summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0")>  _
<System.SerializableAttribute()>  _
<System.Diagnostics.DebuggerStepThroughAttribute()>  _
<System.ComponentModel.DesignerCategoryAttribute("code")>  _
<System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.GVZ.Rollenbezeichnung", [Namespace]:="http://www.xjustiz.de")>  _
Public Class CodeGVZRollenbezeichnung
    Inherits Code
    
    ''' <summary>
    ''' Shared serializer for CodeGVZRollenbezeichnung, created on the first call that needs it and
    ''' kept for all later ones.
    ''' </summary>
    Private Shared ReadOnly Property Serializer() As XmlSerializer
        Get
            If (CodeGVZRollenbezeichnung.sSerializer Is Nothing) Then
                CodeGVZRollenbezeichnung.sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(CodeGVZRollenbezeichnung))
            End If
            Return CodeGVZRollenbezeichnung.sSerializer
        End Get
    End Property
    
    Private Shared sSerializer As XmlSerializer
    
    '''<summary>
    '''Serializes current CodeGVZRollenbezeichnung object into an XML document
    '''</summary>
    '''<returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        ' Like the other derived Serialize methods, this one hides Code.Serialize. Calls made
        ' through a Code-typed reference go to the base version instead.
        Dim reader As StreamReader = Nothing
        Dim stream As MemoryStream = Nothing
        Try 
            stream = New MemoryStream
            Dim settings As XmlWriterSettings = New XmlWriterSettings
            Dim writer As XmlWriter = XmlWriter.Create(stream, settings)
            CodeGVZRollenbezeichnung.Serializer.Serialize(writer, Me)
            stream.Seek(0,SeekOrigin.Begin)
            reader = New StreamReader(stream)
            Return reader.ReadToEnd
        Finally
            If (Not (reader) Is Nothing) Then
                reader.Dispose
            End If
            If (Not (stream) Is Nothing) Then
                stream.Dispose
            End If
        End Try
    End Function
    
    '''<summary>
    '''Deserializes xml markup into an CodeGVZRollenbezeichnung object
    '''</summary>
    '''<param name="input">string xml markup to deserialize</param>
    '''<param name="obj">Output CodeGVZRollenbezeichnung object</param>
    '''<param name="exception">output Exception value if deserialize failed</param>
    '''<returns>true if this CodeGVZRollenbezeichnung is deserialized, false otherwise</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGVZRollenbezeichnung,ByRef exception As Exception) As Boolean
        ' Clears both outputs before parsing, so a failed call never leaves an old obj in place.
        ' Any exception is returned through the ByRef parameter with False.
        exception = Nothing
        obj = Nothing
        Try 
            obj = CodeGVZRollenbezeichnung.Deserialize(input)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGVZRollenbezeichnung) As Boolean
        Dim exception As Exception = Nothing
        Return CodeGVZRollenbezeichnung.Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' A Nothing input throws while the StringReader is being created, and invalid markup throws
    ''' from the serializer. Both reach the caller unchanged.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As CodeGVZRollenbezeichnung
        Dim sr As StringReader = Nothing
        Try 
            sr = New StringReader(input)
            Return CType(CodeGVZRollenbezeichnung.Serializer.Deserialize(XmlReader.Create(sr)),CodeGVZRollenbezeichnung)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal s As Stream) As CodeGVZRollenbezeichnung
        Return CType(CodeGVZRollenbezeichnung.Serializer.Deserialize(s),CodeGVZRollenbezeichnung)
    End Function
    
    '''<summary>
    '''Serializes current CodeGVZRollenbezeichnung object into file
    '''</summary>
    '''<param name="fileName">full path of output xml file</param>
    '''<param name="exception">output Exception value if failed</param>
    '''<returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String,ByRef exception As Exception) As Boolean
        exception = Nothing
        Try 
            Me.SaveToFile(fileName)
            Return true
        Catch e As Exception
            exception = e
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Serializes before creating or overwriting the file, so a serialization exception leaves the
    ''' file system unchanged.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim writer As StreamWriter = Nothing
        Try 
            Dim serialized As String = Me.Serialize
            Dim info As FileInfo = New FileInfo(fileName)
            writer = info.CreateText
            writer.WriteLine(serialized)
            writer.Close
        Finally
            If (Not (writer) Is Nothing) Then
                writer.Dispose
            End If
        End Try
    End Sub
    
    '''<summary>
    '''Deserializes xml markup from file into an CodeGVZRollenbezeichnung object
    '''</summary>
    '''<param name="fileName">string xml file to load and deserialize</param>
    '''<param name="obj">Output CodeGVZRollenbezeichnung object</param>
    '''<param name="exception">output Exception value if deserialize failed</param>
    '''<returns>true if this CodeGVZRollenbezeichnung is loaded successfully, false otherwise</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String,ByRef obj As CodeGVZRollenbezeichnung,ByRef exception As Exception) As Boolean
        ' Wraps the throwing LoadFromFile. Success gives True and the parsed object, and any
        ' failure gives False, obj Nothing and the exception.
        exception = Nothing
        obj = Nothing
        Try 
            obj = CodeGVZRollenbezeichnung.LoadFromFile(fileName)
            Return true
        Catch ex As Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String,ByRef obj As CodeGVZRollenbezeichnung) As Boolean
        Dim exception As Exception = Nothing
        Return CodeGVZRollenbezeichnung.LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Reads the existing file completely into memory, closes it, and hands the text to the string
    ''' Deserialize of CodeGVZRollenbezeichnung.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As CodeGVZRollenbezeichnung
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            Return CodeGVZRollenbezeichnung.Deserialize(xmlString)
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
    ''' Runs before XmlSerializer assigns any values, so an XML document that omits the list
    ''' attributes still gives an object carrying this class's listURI and listVersionID.
    ''' </summary>
    Public Sub New()
        MyBase.New
        ' Changing these strings changes the attribute values written for every new
        ' CodeGVZRollenbezeichnung, but not for objects loaded from XML that carries its own
        ' attributes.
        Me.listURI = "urn:xoev-de:xjustiz:codeliste:gvz.rollenbezeichnung"
        Me.listVersionID = "2.0"
    End Sub
End Class

End Namespace
