' Maps a registration address and its postal subtypes, plus the upper end of a house-number range,
' to and from XML through System.Xml.Serialization. Meldeanschrift holds the address strings and a
' municipality key. PostalischeInlandsanschriftBasis inherits them without adding anything, and
' PostalischeInlandsanschriftGebaeudeanschrift adds one child object of type
' PostalischeInlandsanschriftGebaeudeanschriftHausnummernbis. Each class caches its own
' XmlSerializer in a private shared field and sends every string, stream and file conversion
' through it. Loading from a file reads the text and passes it to the string Deserialize, and
' saving calls Serialize and writes the result, so the file paths reuse the in-memory conversion.
Option Strict Off
Option Explicit On

Imports System
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Imports System.ComponentModel

''' <summary>
''' The XmlInclude attributes make the serializer built for this class aware of the listed types.
''' Instances of them reached through a Meldeanschrift reference are then written with an xsi:type
''' marker and read back as that type. A further type that must pass through
''' Meldeanschrift.Serialize or Deserialize this way needs its own entry here.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.osci.de/xinneres/meldeanschrift/5"),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(PostalischeInlandsanschriftGebaeudeanschrift)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(typePersonensucheAuswahldatenMeldeanschrift)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(typeAnschriftMelderechtInland)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(PostalischeInlandsanschriftBasis))>  _
Public Class Meldeanschrift
    
    ''' <summary>
    ''' Unlike the string fields, this field is checked only against Nothing in
    ''' ShouldSerializegemeindeschluessel, so no empty-value rule applies to it.
    ''' </summary>
    Private mgemeindeschluessel As CodeGemeindeVZAmtlicherGemeindeschluessel
    
    ''' <summary>
    ''' Each string field starts as Nothing. A field that is left Nothing or set to an empty string
    ''' produces no element, because its ShouldSerialize method tests it with IsNullOrEmpty.
    ''' </summary>
    Private mhausnummer As String
    
    Private mhausnummerBuchstabeZusatzziffer As String
    
    Private mpostleitzahl As String
    
    Private mstockwerkswohnungsnummer As String
    
    Private mstrasse As String
    
    Private mteilnummerDerHausnummer As String
    
    Private mwohnort As String
    
    Private mwohnortFruehererGemeindename As String
    
    Private mwohnungsinhaber As String
    
    Private mzusatzangaben As String
    
    ''' <summary>
    ''' Form Unqualified puts the child element in no namespace, although the type itself sits in
    ''' the meldeanschrift namespace. The element name is the property name as written, for example
    ''' &lt;gemeindeschluessel&gt;.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property gemeindeschluessel() As CodeGemeindeVZAmtlicherGemeindeschluessel
        Get
            Return Me.mgemeindeschluessel
        End Get
        Set
            Me.mgemeindeschluessel = value
        End Set
    End Property
    
    ''' <summary>
    ''' The setters store values exactly as given, with no trimming, length check or format check. A
    ''' whitespace-only value such as "  " passes IsNullOrEmpty, so it is written as an element
    ''' holding two spaces.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property hausnummer() As String
        Get
            Return Me.mhausnummer
        End Get
        Set
            Me.mhausnummer = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property hausnummerBuchstabeZusatzziffer() As String
        Get
            Return Me.mhausnummerBuchstabeZusatzziffer
        End Get
        Set
            Me.mhausnummerBuchstabeZusatzziffer = value
        End Set
    End Property
    
    ''' <summary>
    ''' The postal code is kept as a string, so leading zeros survive a round trip: "01234" is
    ''' written and read back as "01234", not as 1234.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property postleitzahl() As String
        Get
            Return Me.mpostleitzahl
        End Get
        Set
            Me.mpostleitzahl = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property stockwerkswohnungsnummer() As String
        Get
            Return Me.mstockwerkswohnungsnummer
        End Get
        Set
            Me.mstockwerkswohnungsnummer = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property strasse() As String
        Get
            Return Me.mstrasse
        End Get
        Set
            Me.mstrasse = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property teilnummerDerHausnummer() As String
        Get
            Return Me.mteilnummerDerHausnummer
        End Get
        Set
            Me.mteilnummerDerHausnummer = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property wohnort() As String
        Get
            Return Me.mwohnort
        End Get
        Set
            Me.mwohnort = value
        End Set
    End Property
    
    ''' <summary>
    ''' Each remaining string property follows the same pattern as hausnummer: a plain backing
    ''' field, an unqualified element named after the property, and an IsNullOrEmpty check further
    ''' down.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property wohnortFruehererGemeindename() As String
        Get
            Return Me.mwohnortFruehererGemeindename
        End Get
        Set
            Me.mwohnortFruehererGemeindename = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property wohnungsinhaber() As String
        Get
            Return Me.mwohnungsinhaber
        End Get
        Set
            Me.mwohnungsinhaber = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property zusatzangaben() As String
        Get
            Return Me.mzusatzangaben
        End Get
        Set
            Me.mzusatzangaben = value
        End Set
    End Property

    ''' <summary>
    ''' Contains an XmlSerializer instance used to serialize or deserialize the current instance to/from XML
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            ' The serializer is built on first access and reused afterwards, so each class pays
            ' the cost of creating it only once.
            If _serializerXml Is Nothing Then
                Dim factory As New XmlSerializerFactory()
                ' The type passed here fixes the root type this serializer writes and expects. The
                ' field is private and shared per class, so each class in this file caches a
                ' separate serializer for its own type.
                _serializerXml = factory.CreateSerializer(GetType(Meldeanschrift))
            End If
            Return _serializerXml
        End Get
    End Property
    ''' <summary>
    ''' Starts as Nothing and is assigned only inside SerializerXml.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer

    ''' <summary>
    ''' XmlSerializer looks for a public method named ShouldSerialize plus the property name and
    ''' leaves the element out when it returns False. Here that happens when Object.Equals finds the
    ''' field equal to Nothing.
    ''' </summary>
    Public Overridable Function ShouldSerializegemeindeschluessel() As Boolean
        Return Not [Object].Equals(Me.mgemeindeschluessel, Nothing)
    End Function

    ''' <summary>
    ''' Nothing and "" both give False. Setting hausnummer = "" therefore writes no element, and
    ''' reading that XML back leaves the property Nothing rather than "".
    ''' </summary>
    Public Overridable Function ShouldSerializehausnummer() As Boolean
        Return Not [String].IsNullOrEmpty(Me.hausnummer)
    End Function

    Public Overridable Function ShouldSerializehausnummerBuchstabeZusatzziffer() As Boolean
        Return Not [String].IsNullOrEmpty(Me.hausnummerBuchstabeZusatzziffer)
    End Function

    Public Overridable Function ShouldSerializepostleitzahl() As Boolean
        Return Not [String].IsNullOrEmpty(Me.postleitzahl)
    End Function

    Public Overridable Function ShouldSerializestockwerkswohnungsnummer() As Boolean
        Return Not [String].IsNullOrEmpty(Me.stockwerkswohnungsnummer)
    End Function

    Public Overridable Function ShouldSerializestrasse() As Boolean
        Return Not [String].IsNullOrEmpty(Me.strasse)
    End Function

    Public Overridable Function ShouldSerializeteilnummerDerHausnummer() As Boolean
        Return Not [String].IsNullOrEmpty(Me.teilnummerDerHausnummer)
    End Function

    Public Overridable Function ShouldSerializewohnort() As Boolean
        Return Not [String].IsNullOrEmpty(Me.wohnort)
    End Function

    Public Overridable Function ShouldSerializewohnortFruehererGemeindename() As Boolean
        Return Not [String].IsNullOrEmpty(Me.wohnortFruehererGemeindename)
    End Function

    Public Overridable Function ShouldSerializewohnungsinhaber() As Boolean
        Return Not [String].IsNullOrEmpty(Me.wohnungsinhaber)
    End Function

    ''' <summary>
    ''' Because these checks are Overridable, a subclass can change when an element is emitted
    ''' without touching the properties themselves.
    ''' </summary>
    Public Overridable Function ShouldSerializezusatzangaben() As Boolean
        Return Not [String].IsNullOrEmpty(Me.zusatzangaben)
    End Function

    ''' <summary>
    ''' Serializes current Meldeanschrift object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        ' Writes the XML through an XmlWriter onto a MemoryStream, rewinds the stream, and reads
        ' the bytes back as text. The string therefore holds exactly what the writer produced,
        ' including the XML declaration.
        Dim r As StreamReader = Nothing
        Dim s As MemoryStream = Nothing
        Try
            s = New MemoryStream()
            Dim settings As XmlWriterSettings = New XmlWriterSettings()
            ' Two-space indentation, with each attribute on its own line. These settings change
            ' only the layout: the namespace declarations on the root element each get their own
            ' line, while element content is unchanged.
            settings.Indent = True
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = True
            Dim writer As XmlWriter = XmlWriter.Create(s, settings)
            ' Uses this class's cached serializer. When Me is a subclass instance called through a
            ' Meldeanschrift reference, the root stays that of Meldeanschrift and the XmlInclude
            ' list supplies the xsi:type.
            SerializerXml.Serialize(writer, Me)
            ' After writing, the stream position sits at the end. Without this rewind, ReadToEnd
            ' would return an empty string.
            s.Seek(0, SeekOrigin.Begin)
            ' The StreamReader detects the byte-order mark that the writer's default UTF-8
            ' encoding emits. The returned string therefore starts with the declaration and
            ' carries no mark character.
            r = New StreamReader(s)
            Return r.ReadToEnd()
        Finally
            ' Disposing the reader also closes the MemoryStream it wraps, so the later Dispose on
            ' s is a repeat call that does nothing. That call only matters when the failure came
            ' before the reader was created.
            If Not (r Is Nothing) Then
                r.Dispose()
            End If
            If Not (s Is Nothing) Then
                s.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Deserializes workflow markup into an Meldeanschrift object
    ''' </summary>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output Meldeanschrift object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As Meldeanschrift, ByRef exception As Exception) As Boolean
        ' Both outputs are cleared first. On any failure the caller gets False, obj = Nothing and
        ' the caught exception; on success, exception stays Nothing.
        exception = Nothing
        obj = Nothing
        Try
            ' Calls the single-argument string overload. Every exception becomes a False result,
            ' such as ArgumentNullException from StringReader for a Nothing input, or
            ' InvalidOperationException from the serializer for XML that does not match.
            obj = Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Convenience form that drops the exception, so only the Boolean reports success.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As Meldeanschrift) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Parses the text through an XmlReader over a StringReader. The cast accepts a subclass
    ''' instance produced by xsi:type, for example a root marked as
    ''' PostalischeInlandsanschrift.Gebaeudeanschrift, which comes back as that object typed as
    ''' Meldeanschrift.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As Meldeanschrift
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)), Meldeanschrift)
        Finally
            If Not (sr Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Reads from the stream's current position and never disposes the stream, so the caller keeps
    ''' ownership of it and must close it.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As Meldeanschrift
        Return CType(SerializerXml.Deserialize(s), Meldeanschrift)
    End Function

    ''' <summary>
    ''' Serializes current Meldeanschrift object into file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        ' Clears the exception, then turns any failure in serializing, path handling or writing
        ' into a False result, with the exception handed back.
        exception = Nothing
        Try
            ' Resolves to the one-argument SaveToFile of this class. The subclasses declare theirs
            ' with Overloads, which hides this method rather than overriding it, so this wrapper
            ' never runs a subclass version.
            SaveToFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function

    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            ' Serialize runs before the file is opened. A serialization failure therefore leaves
            ' an existing file untouched instead of truncating it.
            Dim xml As String = Serialize()
            Dim info As FileInfo = New FileInfo(fileName)
            ' FileInfo.CreateText creates the file or truncates an existing one and writes UTF-8
            ' text. A missing directory makes it throw DirectoryNotFoundException, which the
            ' Boolean wrapper turns into False.
            sw = info.CreateText()
            ' WriteLine adds a line terminator after the document, so the file ends with a newline
            ' that the string from Serialize does not have.
            sw.WriteLine(xml)
            ' Close flushes the text to the file. The Dispose in Finally only does work when an
            ' exception skipped this line.
            sw.Close()
        Finally
            If Not (sw Is Nothing) Then
                sw.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Deserializes xml markup from file into an Meldeanschrift object
    ''' </summary>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="obj">Output Meldeanschrift object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As Meldeanschrift, ByRef exception As Exception) As Boolean
        ' Same contract as the Boolean Deserialize: obj and exception are cleared first, and any
        ' failure while opening, reading or parsing yields False.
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
    ''' Drops the exception and reports only success or failure.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As Meldeanschrift) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As Meldeanschrift
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' FileMode.Open requires the file to exist and throws FileNotFoundException otherwise.
            ' FileAccess.Read means write permission is not needed.
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            ' The StreamReader takes the encoding from a byte-order mark if there is one and
            ' otherwise reads UTF-8, which matches what SaveToFile writes.
            sr = New StreamReader(fs)
            Dim xml As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            ' Both handles are closed before parsing starts, so the file is released while the XML
            ' is processed. The trailing newline that SaveToFile adds is whitespace after the root
            ' element, so the file loads back.
            Return Deserialize(xml)
        Finally
            ' Repeated Dispose calls on already closed streams do nothing. These calls only
            ' release handles when the constructor or ReadToEnd threw.
            If Not (fs Is Nothing) Then
                fs.Dispose()
            End If
            If Not (sr Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function
End Class

''' <summary>
''' Adds no members, so its XML content is exactly the inherited Meldeanschrift elements under the
''' schema type name PostalischeInlandsanschrift.Basis. Its own XmlInclude lets its serializer also
''' handle Gebaeudeanschrift instances.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="PostalischeInlandsanschrift.Basis", [Namespace]:="http://www.osci.de/xinneres/postanschrift/5"),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(PostalischeInlandsanschriftGebaeudeanschrift))>  _
Public Class PostalischeInlandsanschriftBasis
    Inherits Meldeanschrift

    ''' <summary>
    ''' Contains an XmlSerializer instance used to serialize or deserialize the current instance to/from XML
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            ' This is a separate cache from the one in Meldeanschrift, because a private shared
            ' field belongs to the class that declares it and is not inherited.
            If _serializerXml Is Nothing Then
                Dim factory As New XmlSerializerFactory()
                _serializerXml = factory.CreateSerializer(GetType(PostalischeInlandsanschriftBasis))
            End If
            Return _serializerXml
        End Get
    End Property
    Private Shared _serializerXml As XmlSerializer

    ''' <summary>
    ''' Serializes current PostalischeInlandsanschriftBasis object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Shadows Function Serialize() As String
        ' Shadows hides Meldeanschrift.Serialize instead of overriding it, so the declared type of
        ' the reference picks the method. Through a Meldeanschrift variable the base serializer
        ' runs; through a variable of this type this class's serializer runs.
        Dim r As StreamReader = Nothing
        Dim s As MemoryStream = Nothing
        Try
            s = New MemoryStream()
            Dim settings As XmlWriterSettings = New XmlWriterSettings()
            settings.Indent = True
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = True
            Dim writer As XmlWriter = XmlWriter.Create(s, settings)
            ' Uses the serializer built for PostalischeInlandsanschriftBasis, so the root type
            ' written here is this class and not Meldeanschrift.
            SerializerXml.Serialize(writer, Me)
            s.Seek(0, SeekOrigin.Begin)
            r = New StreamReader(s)
            Return r.ReadToEnd()
        Finally
            If Not (r Is Nothing) Then
                r.Dispose()
            End If
            If Not (s Is Nothing) Then
                s.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Deserializes workflow markup into an PostalischeInlandsanschriftBasis object
    ''' </summary>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output PostalischeInlandsanschriftBasis object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As PostalischeInlandsanschriftBasis, ByRef exception As Exception) As Boolean
        ' Clears both outputs and then delegates to this class's string overload. Any failure in
        ' parsing or in the cast to PostalischeInlandsanschriftBasis comes back as False with the
        ' exception.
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
    ''' Variant that discards the exception.
    ''' </summary>
    Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As PostalischeInlandsanschriftBasis) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Same steps as the base string overload, but with this class's serializer and cast.
    ''' </summary>
    Public Shared Overloads Function Deserialize(ByVal input As String) As PostalischeInlandsanschriftBasis
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)), PostalischeInlandsanschriftBasis)
        Finally
            If Not (sr Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' The caller keeps ownership of the stream; reading starts at its current position.
    ''' </summary>
    Public Shared Overloads Function Deserialize(ByVal s As Stream) As PostalischeInlandsanschriftBasis
        Return CType(SerializerXml.Deserialize(s), PostalischeInlandsanschriftBasis)
    End Function

    ''' <summary>
    ''' Serializes current PostalischeInlandsanschriftBasis object into file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        ' The exception is reset first, so a later successful call never returns a leftover
        ' exception.
        exception = Nothing
        Try
            ' Calls the one-argument SaveToFile declared in this class.
            SaveToFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function

    Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            ' Resolves to this class's shadowing Serialize, so the file holds the document
            ' produced by the PostalischeInlandsanschriftBasis serializer.
            Dim xml As String = Serialize()
            Dim info As FileInfo = New FileInfo(fileName)
            sw = info.CreateText()
            sw.WriteLine(xml)
            sw.Close()
        Finally
            If Not (sw Is Nothing) Then
                sw.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Deserializes xml markup from file into an PostalischeInlandsanschriftBasis object
    ''' </summary>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="obj">Output PostalischeInlandsanschriftBasis object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As PostalischeInlandsanschriftBasis, ByRef exception As Exception) As Boolean
        ' Clears obj and exception before loading, so a failed call never hands back a partial
        ' object.
        exception = Nothing
        obj = Nothing
        Try
            ' Calls this class's one-argument LoadFromFile, which returns a
            ' PostalischeInlandsanschriftBasis.
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As PostalischeInlandsanschriftBasis) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Overloads Function LoadFromFile(ByVal fileName As String) As PostalischeInlandsanschriftBasis
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim xml As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            ' Resolves to this class's string overload, so the file content is parsed with this
            ' class's serializer.
            Return Deserialize(xml)
        Finally
            If Not (fs Is Nothing) Then
                fs.Dispose()
            End If
            If Not (sr Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function
End Class

''' <summary>
''' Building address type. It extends PostalischeInlandsanschriftBasis with an optional upper end of
''' a house-number range, and everything else is inherited.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="PostalischeInlandsanschrift.Gebaeudeanschrift", [Namespace]:="http://www.osci.de/xinneres/postanschrift/5")>  _
Public Class PostalischeInlandsanschriftGebaeudeanschrift
    Inherits PostalischeInlandsanschriftBasis

    ''' <summary>
    ''' Holds the range end as a separate object; Nothing means the address has no range.
    ''' </summary>
    Private mhausnummernbis As PostalischeInlandsanschriftGebaeudeanschriftHausnummernbis

    ''' <summary>
    ''' The explicit element name puts a dot into the XML name, which a Visual Basic identifier
    ''' cannot contain.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("hausnummern.bis", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property hausnummernbis() As PostalischeInlandsanschriftGebaeudeanschriftHausnummernbis
        Get
            Return Me.mhausnummernbis
        End Get
        Set
            Me.mhausnummernbis = value
        End Set
    End Property

    ''' <summary>
    ''' Contains an XmlSerializer instance used to serialize or deserialize the current instance to/from XML
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            ' Private to this class, so it is cached separately from the two base-class
            ' serializers.
            If _serializerXml Is Nothing Then
                Dim factory As New XmlSerializerFactory()
                _serializerXml = factory.CreateSerializer(GetType(PostalischeInlandsanschriftGebaeudeanschrift))
            End If
            Return _serializerXml
        End Get
    End Property
    Private Shared _serializerXml As XmlSerializer

    ''' <summary>
    ''' Tests only for Nothing. An assigned object whose three strings are all empty still writes an
    ''' empty hausnummern.bis element, because only its children are dropped by their own checks.
    ''' </summary>
    Public Overridable Function ShouldSerializehausnummernbis() As Boolean
        Return Not [Object].Equals(Me.mhausnummernbis, Nothing)
    End Function

    ''' <summary>
    ''' Serializes current PostalischeInlandsanschriftGebaeudeanschrift object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Shadows Function Serialize() As String
        ' Hides PostalischeInlandsanschriftBasis.Serialize in the same way that class hides the
        ' Meldeanschrift version. The variable's declared type decides which serializer produces
        ' the text.
        Dim r As StreamReader = Nothing
        Dim s As MemoryStream = Nothing
        Try
            s = New MemoryStream()
            Dim settings As XmlWriterSettings = New XmlWriterSettings()
            settings.Indent = True
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = True
            Dim writer As XmlWriter = XmlWriter.Create(s, settings)
            ' XmlSerializer writes the inherited Meldeanschrift elements before hausnummern.bis,
            ' base-class members first.
            SerializerXml.Serialize(writer, Me)
            s.Seek(0, SeekOrigin.Begin)
            r = New StreamReader(s)
            Return r.ReadToEnd()
        Finally
            If Not (r Is Nothing) Then
                r.Dispose()
            End If
            If Not (s Is Nothing) Then
                s.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Deserializes workflow markup into an PostalischeInlandsanschriftGebaeudeanschrift object
    ''' </summary>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output PostalischeInlandsanschriftGebaeudeanschrift object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As PostalischeInlandsanschriftGebaeudeanschrift, ByRef exception As Exception) As Boolean
        ' Resets both outputs, then reports any parsing or cast failure as False with the
        ' exception.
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
    ''' Drops the exception detail and keeps only the Boolean.
    ''' </summary>
    Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As PostalischeInlandsanschriftGebaeudeanschrift) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Overloads Function Deserialize(ByVal input As String) As PostalischeInlandsanschriftGebaeudeanschrift
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            ' The cast succeeds only when the parsed object is a
            ' PostalischeInlandsanschriftGebaeudeanschrift.
            Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)), PostalischeInlandsanschriftGebaeudeanschrift)
        Finally
            If Not (sr Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Leaves the stream open for the caller.
    ''' </summary>
    Public Shared Overloads Function Deserialize(ByVal s As Stream) As PostalischeInlandsanschriftGebaeudeanschrift
        Return CType(SerializerXml.Deserialize(s), PostalischeInlandsanschriftGebaeudeanschrift)
    End Function

    ''' <summary>
    ''' Serializes current PostalischeInlandsanschriftGebaeudeanschrift object into file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            ' Calls this class's one-argument SaveToFile.
            SaveToFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function

    Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            ' Resolves to this class's shadowing Serialize, so the saved document includes
            ' hausnummern.bis when it is set.
            Dim xml As String = Serialize()
            Dim info As FileInfo = New FileInfo(fileName)
            sw = info.CreateText()
            sw.WriteLine(xml)
            sw.Close()
        Finally
            If Not (sw Is Nothing) Then
                sw.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Deserializes xml markup from file into an PostalischeInlandsanschriftGebaeudeanschrift object
    ''' </summary>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="obj">Output PostalischeInlandsanschriftGebaeudeanschrift object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As PostalischeInlandsanschriftGebaeudeanschrift, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' Calls this class's one-argument LoadFromFile.
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As PostalischeInlandsanschriftGebaeudeanschrift) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Overloads Function LoadFromFile(ByVal fileName As String) As PostalischeInlandsanschriftGebaeudeanschrift
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim xml As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            ' Resolves to this class's string overload, so the file must hold a document this
            ' class's serializer accepts.
            Return Deserialize(xml)
        Finally
            If Not (fs Is Nothing) Then
                fs.Dispose()
            End If
            If Not (sr Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function
End Class

''' <summary>
''' AnonymousType:=True marks this as the unnamed complex type of the hausnummern.bis element, so it
''' has no schema type name of its own. Its three properties map to dotted child element names.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.osci.de/xinneres/postanschrift/5", AnonymousType:=true)>  _
Public Class PostalischeInlandsanschriftGebaeudeanschriftHausnummernbis
    
    ''' <summary>
    ''' All three range-end fields are strings that start as Nothing.
    ''' </summary>
    Private mhausnummerbis As String
    
    Private mhausnummerbuchstabezusatzzifferbis As String
    
    Private mteilnummerderhausnummerbis As String
    
    ''' <summary>
    ''' The explicit element names again carry dots that the property names cannot hold.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("hausnummer.bis", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property hausnummerbis() As String
        Get
            Return Me.mhausnummerbis
        End Get
        Set
            Me.mhausnummerbis = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("hausnummerbuchstabezusatzziffer.bis", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property hausnummerbuchstabezusatzzifferbis() As String
        Get
            Return Me.mhausnummerbuchstabezusatzzifferbis
        End Get
        Set
            Me.mhausnummerbuchstabezusatzzifferbis = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("teilnummerderhausnummer.bis", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property teilnummerderhausnummerbis() As String
        Get
            Return Me.mteilnummerderhausnummerbis
        End Get
        Set
            Me.mteilnummerderhausnummerbis = value
        End Set
    End Property

    ''' <summary>
    ''' Contains an XmlSerializer instance used to serialize or deserialize the current instance to/from XML
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            ' This class's own serializer, used when a range end is converted on its own rather
            ' than as part of a building address.
            If _serializerXml Is Nothing Then
                Dim factory As New XmlSerializerFactory()
                _serializerXml = factory.CreateSerializer(GetType(PostalischeInlandsanschriftGebaeudeanschriftHausnummernbis))
            End If
            Return _serializerXml
        End Get
    End Property
    Private Shared _serializerXml As XmlSerializer

    ''' <summary>
    ''' All three checks use IsNullOrEmpty, so only the non-empty parts of the range end appear.
    ''' With hausnummerbis = "12" and the other two Nothing, the element gets a single
    ''' hausnummer.bis child.
    ''' </summary>
    Public Overridable Function ShouldSerializehausnummerbis() As Boolean
        Return Not [String].IsNullOrEmpty(Me.hausnummerbis)
    End Function

    Public Overridable Function ShouldSerializehausnummerbuchstabezusatzzifferbis() As Boolean
        Return Not [String].IsNullOrEmpty(Me.hausnummerbuchstabezusatzzifferbis)
    End Function

    Public Overridable Function ShouldSerializeteilnummerderhausnummerbis() As Boolean
        Return Not [String].IsNullOrEmpty(Me.teilnummerderhausnummerbis)
    End Function

    ''' <summary>
    ''' Serializes current PostalischeInlandsanschriftGebaeudeanschriftHausnummernbis object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        ' Same in-memory steps as Meldeanschrift.Serialize, applied to the range end alone.
        Dim r As StreamReader = Nothing
        Dim s As MemoryStream = Nothing
        Try
            s = New MemoryStream()
            Dim settings As XmlWriterSettings = New XmlWriterSettings()
            settings.Indent = True
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = True
            Dim writer As XmlWriter = XmlWriter.Create(s, settings)
            ' Uses the serializer built for this type, so the root element is the range end
            ' itself.
            SerializerXml.Serialize(writer, Me)
            s.Seek(0, SeekOrigin.Begin)
            r = New StreamReader(s)
            Return r.ReadToEnd()
        Finally
            If Not (r Is Nothing) Then
                r.Dispose()
            End If
            If Not (s Is Nothing) Then
                s.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Deserializes workflow markup into an PostalischeInlandsanschriftGebaeudeanschriftHausnummernbis object
    ''' </summary>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output PostalischeInlandsanschriftGebaeudeanschriftHausnummernbis object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As PostalischeInlandsanschriftGebaeudeanschriftHausnummernbis, ByRef exception As Exception) As Boolean
        ' The same clear-then-catch contract as the other Boolean Deserialize methods.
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

    Public Shared Overloads Function Deserialize(ByVal input As String, ByRef obj As PostalischeInlandsanschriftGebaeudeanschriftHausnummernbis) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Overloads Function Deserialize(ByVal input As String) As PostalischeInlandsanschriftGebaeudeanschriftHausnummernbis
        Dim sr As StringReader = Nothing
        Try
            sr = New StringReader(input)
            ' The cast yields a PostalischeInlandsanschriftGebaeudeanschriftHausnummernbis, and
            ' any mismatch surfaces as an exception from here.
            Return CType(SerializerXml.Deserialize(XmlReader.Create(sr)), PostalischeInlandsanschriftGebaeudeanschriftHausnummernbis)
        Finally
            If Not (sr Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' The caller owns the stream and closes it.
    ''' </summary>
    Public Shared Overloads Function Deserialize(ByVal s As Stream) As PostalischeInlandsanschriftGebaeudeanschriftHausnummernbis
        Return CType(SerializerXml.Deserialize(s), PostalischeInlandsanschriftGebaeudeanschriftHausnummernbis)
    End Function

    ''' <summary>
    ''' Serializes current PostalischeInlandsanschriftGebaeudeanschriftHausnummernbis object into file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            ' Calls this class's one-argument SaveToFile.
            SaveToFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function

    Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            ' Serializes before opening the file, so a failure here leaves any existing file
            ' unchanged.
            Dim xml As String = Serialize()
            Dim info As FileInfo = New FileInfo(fileName)
            sw = info.CreateText()
            sw.WriteLine(xml)
            sw.Close()
        Finally
            If Not (sw Is Nothing) Then
                sw.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Deserializes xml markup from file into an PostalischeInlandsanschriftGebaeudeanschriftHausnummernbis object
    ''' </summary>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="obj">Output PostalischeInlandsanschriftGebaeudeanschriftHausnummernbis object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As PostalischeInlandsanschriftGebaeudeanschriftHausnummernbis, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' Calls this class's one-argument LoadFromFile.
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Overloads Function LoadFromFile(ByVal fileName As String, ByRef obj As PostalischeInlandsanschriftGebaeudeanschriftHausnummernbis) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Overloads Function LoadFromFile(ByVal fileName As String) As PostalischeInlandsanschriftGebaeudeanschriftHausnummernbis
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim xml As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            ' The file text is parsed by this class's string overload after both handles are
            ' closed.
            Return Deserialize(xml)
        Finally
            If Not (fs Is Nothing) Then
                fs.Dispose()
            End If
            If Not (sr Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function
End Class
