' Holds an address record made of ten string elements plus a municipality key object, and converts
' it to and from XML text and files with an XmlSerializer. Every save path first calls Serialize,
' which writes through an XmlWriter into memory and reads the bytes back as a string. Every load
' path reads the whole file into a string and hands it to Deserialize(String). The Boolean
' overloads wrap the throwing ones, so a caller can choose between catching exceptions and getting
' a flag with the exception passed out by reference. All of these calls share one serializer per
' class, kept in a shared field and built on first use.
Imports System.Xml.Serialization

Namespace XMeld30
''' <summary>
''' The XmlInclude entries tell the shared serializer about the four listed subclasses. An instance
''' of one of them held as a Meldeanschrift can then be written with an xsi:type marker and read
''' back as that subclass, instead of being rejected as an unknown type.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")> _
<System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.osci.de/xinneres/meldeanschrift/4"),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(PostalischeInlandsanschriftBasis)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(PostalischeInlandsanschriftGebaeudeanschrift)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(typePersonensucheAuswahldatenMeldeanschrift)),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(typeAnschriftMelderechtInland))>  _
Public Class Meldeanschrift
    Inherits Object
    
    ''' <summary>
    ''' This is the only reference-typed element and the constructor fills it. The string fields
    ''' below start as Nothing, and the serializer leaves out any element whose string is Nothing.
    ''' </summary>
    Private mgemeindeschluessel As CodeGemeindeVZAmtlicherGemeindeschluessel
    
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
    ''' One instance serves all objects of this class. The Serializer property fills it lazily, so
    ''' nothing is built until the first serialize or deserialize call.
    ''' </summary>
    Private Shared sSerializer As XmlSerializer 
    
    Public Sub New()
        MyBase.New
        ' Creating the key object up front means a new instance never starts with
        ' gemeindeschluessel as Nothing. During deserialization this value stays in place unless
        ' the XML contains that element.
        Me.mgemeindeschluessel = New CodeGemeindeVZAmtlicherGemeindeschluessel()
    End Sub
    
    ''' <summary>
    ''' Unqualified form writes this element, like the other element properties here, without the
    ''' type's namespace, so incoming child elements must also be namespace-free to be matched.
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
    
    Private Shared ReadOnly Property Serializer() As XmlSerializer
        Get
            ' Building an XmlSerializer is expensive, so the first caller creates it through
            ' XmlSerializerFactory and later calls reuse the cached instance.
            If (sSerializer Is Nothing) Then
                sSerializer = new XmlSerializerFactory().CreateSerializer(GetType(Meldeanschrift))
            End If
            Return sSerializer
        End Get
    End Property

    ''' <summary>
    ''' The same encoding drives both the XML declaration written by the XmlWriter and the decoding
    ''' of the bytes back into text, so the two always agree. For example, Serialize() passes UTF-8
    ''' and returns a string whose declaration names utf-8.
    ''' </summary>
    Public Overridable Function Serialize(ByVal encoding As System.Text.Encoding) As String
        Dim reader As System.IO.StreamReader = Nothing
        Dim stream As System.IO.MemoryStream = Nothing
        Try 
            stream = New System.IO.MemoryStream()
            Dim settings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
            settings.Encoding = encoding
            Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(stream, settings)
            Serializer.Serialize(writer, Me)
            ' After writing, the position sits at the end of the data; without rewinding,
            ' ReadToEnd would return an empty string.
            stream.Seek(0, System.IO.SeekOrigin.Begin)
            reader = New System.IO.StreamReader(stream, encoding)
            Return reader.ReadToEnd()
        Finally
            ' Either object may still be Nothing if an earlier step threw, hence the checks.
            ' Disposing the reader also closes the stream, which makes the second Dispose
            ' harmless.
            If (Not (reader) Is Nothing) Then
                reader.Dispose()
            End If
            If (Not (stream) Is Nothing) Then
                stream.Dispose()
            End If
        End Try
    End Function

    Public Overridable Function Serialize() As String
        Return Serialize(System.Text.Encoding.UTF8) 
    End Function

    ''' <summary>
    ''' On success obj holds the parsed object and exception is Nothing. On any failure obj has
    ''' already been reset to Nothing, exception carries the cause and False is returned.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As Meldeanschrift, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
        End Try
        Return False
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As Meldeanschrift) As Boolean
        ' Nothing is passed for the ByRef exception, so the failure cause is dropped and only the
        ' Boolean result remains.
        Return Deserialize(input, obj, Nothing) 
    End Function
    
    ''' <summary>
    ''' This overload throws rather than returning a flag. XmlSerializer raises
    ''' InvalidOperationException when the text is not well-formed XML or its root element does not
    ''' match this type.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As Meldeanschrift
        Dim reader As System.IO.StringReader = Nothing
        Try
            reader = New System.IO.StringReader(input)
            Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(reader)),Meldeanschrift) 
        Finally
            If (Not (reader) Is Nothing) Then
                reader.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Reading starts at the stream's current position and the stream is left open, so the caller
    ''' keeps ownership and must dispose it.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As Meldeanschrift
        Return CType(Serializer.Deserialize(s),Meldeanschrift) 
    End Function

    ''' <summary>
    ''' Every exception from serializing or writing is caught and handed back through exception, so
    ''' this overload only reports failure through its False result.
    ''' </summary>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName, encoding)
            Return True
        Catch e As Exception
            exception = e
        End Try
        Return False
    End Function
        
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
    End Function
    
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        SaveToFile(fileName, System.Text.Encoding.UTF8) 
    End Sub
    
    ''' <summary>
    ''' Serializing before opening the file means a serialization error leaves any existing file
    ''' untouched. Once the writer is created with append set to False, the file is truncated and
    ''' rewritten.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize(encoding)
            streamWriter = New System.IO.StreamWriter(fileName, false, encoding)
            ' WriteLine appends a line break, so the file ends with a newline that the string
            ' returned by Serialize does not contain.
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' obj is cleared before the attempt, so after a False result it is always Nothing, whether
    ''' opening, reading or parsing failed.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As Meldeanschrift, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName, encoding)
            Return True
        Catch ex As Exception
            exception = ex
        End Try
        Return False
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As Meldeanschrift, ByRef exception As System.Exception) As Boolean
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As Meldeanschrift) As Boolean
        Return LoadFromFile(fileName, obj, Nothing) 
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As Meldeanschrift
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8) 
    End Function
    
    ''' <summary>
    ''' FileMode.Open requires the file to exist, otherwise FileNotFoundException is thrown. The
    ''' text is decoded with the given encoding unless the StreamReader finds a byte order mark,
    ''' which then takes precedence.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As Meldeanschrift
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(file, encoding)
            Dim xmlString As String = sr.ReadToEnd()
            ' Closing both handles before Deserialize releases the file while the string is
            ' parsed. The Dispose calls in Finally then only matter when reading threw.
            sr.Close()
            file.Close()
            Return Deserialize(xmlString)
        Finally
            If (Not (file) Is Nothing) Then
                file.Dispose()
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function
    
End Class
End Namespace
