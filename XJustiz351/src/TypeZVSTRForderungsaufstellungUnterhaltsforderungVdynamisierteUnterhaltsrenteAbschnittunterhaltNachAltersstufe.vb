' Describes one section of an indexed maintenance payment: an age group, a percentage, and the
' deductions made for child benefit and for other child-related benefits. It converts to and from
' XML in the XJustiz namespace through a lazily created shared XmlSerializer. Serialize produces
' indented XML text, SaveToFile writes it to a file, and Deserialize and LoadFromFile parse text,
' a stream or a file back into an instance. The two Decimal values carry a flag that records
' whether they were assigned, and the serializer asks the ShouldSerialize methods whether each
' element is written.
Option Strict On
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Schema
Imports System.Xml.Serialization

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufe
    Inherits object
    
    ''' <summary>
    ''' Set by the abzugbetragkindergeldinEuro setter and read by its ShouldSerialize method. It
    ''' stays False until the amount is assigned, because a Decimal alone cannot tell an unset value
    ''' from 0.
    ''' </summary>
    Private _shouldSerializeabzugbetragkindergeldinEuro As Boolean
    
    ''' <summary>
    ''' Same role as the flag above, for the percentage: assigning 0 still sets it to True, so an
    ''' explicit 0 is written while a value never assigned is left out.
    ''' </summary>
    Private _shouldSerializeprozentsatzmindestunterhalt As Boolean
    
    ''' <summary>
    ''' Stored as CodeZVSTRAltersstufenUnterhalt and written under the element name altersstufe,
    ''' because the property has no XmlElementAttribute.
    ''' </summary>
    Private maltersstufe As CodeZVSTRAltersstufenUnterhalt
    
    ''' <summary>
    ''' Defaults to 0 until set. The serializer writes a Decimal in invariant form with a dot as
    ''' separator, so 100.5 appears as "100.5" regardless of the current culture.
    ''' </summary>
    Private mprozentsatzmindestunterhalt As Decimal
    
    ''' <summary>
    ''' A reference that may be Nothing; in that case ShouldSerializeabzugkindergeldanteilig returns
    ''' False and the abzug.kindergeld.anteilig element is omitted.
    ''' </summary>
    Private mabzugkindergeldanteilig As TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufeAbzugkindergeldanteilig
    
    Private mabzugbetragkindergeldinEuro As Decimal
    
    Private mabzugsonstigeKindbezogeneLeistung As TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufeAbzugsonstigeKindbezogeneLeistung
    
    Public Property altersstufe() As CodeZVSTRAltersstufenUnterhalt
        Get
            Return Me.maltersstufe
        End Get
        Set
            Me.maltersstufe = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("prozentsatz.mindestunterhalt")>  _
    Public Property prozentsatzmindestunterhalt() As Decimal
        Get
            Return Me.mprozentsatzmindestunterhalt
        End Get
        Set
            Me.mprozentsatzmindestunterhalt = value
            ' The serializer also calls this setter when it reads the element, so after a round
            ' trip the flag matches whether the element was in the input.
            Me._shouldSerializeprozentsatzmindestunterhalt = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("abzug.kindergeld.anteilig")>  _
    Public Property abzugkindergeldanteilig() As TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufeAbzugkindergeldanteilig
        Get
            Return Me.mabzugkindergeldanteilig
        End Get
        Set
            Me.mabzugkindergeldanteilig = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("abzug.betrag.kindergeld.inEuro")>  _
    Public Property abzugbetragkindergeldinEuro() As Decimal
        Get
            Return Me.mabzugbetragkindergeldinEuro
        End Get
        Set
            Me.mabzugbetragkindergeldinEuro = value
            ' As with the percentage, assigning a value here marks the amount for output. For
            ' example, setting 0 writes abzug.betrag.kindergeld.inEuro as 0, while never setting
            ' it omits the element.
            Me._shouldSerializeabzugbetragkindergeldinEuro = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("abzug.sonstigeKindbezogeneLeistung")>  _
    Public Property abzugsonstigeKindbezogeneLeistung() As TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufeAbzugsonstigeKindbezogeneLeistung
        Get
            Return Me.mabzugsonstigeKindbezogeneLeistung
        End Get
        Set
            Me.mabzugsonstigeKindbezogeneLeistung = value
        End Set
    End Property
    
    ''' <summary>
    ''' Created on first use and then reused, so the cost of building the serializer is paid once
    ''' per process for this type.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufe))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' Returns True only once the percentage has been set, so an unset value is left out.
    ''' </summary>
    Public Overridable Function ShouldSerializeprozentsatzmindestunterhalt() As Boolean
        Return Me._shouldSerializeprozentsatzmindestunterhalt
    End Function
    
    ''' <summary>
    ''' Same rule as for the percentage: an unset amount is left out rather than written as 0.
    ''' </summary>
    Public Overridable Function ShouldSerializeabzugbetragkindergeldinEuro() As Boolean
        Return Me._shouldSerializeabzugbetragkindergeldinEuro
    End Function
    
    ''' <summary>
    ''' Returns True unless the age-group field compares equal to Nothing; when it does, no
    ''' altersstufe element is written.
    ''' </summary>
    Public Overridable Function ShouldSerializealtersstufe() As Boolean
        Return (Object.Equals(Me.maltersstufe, Nothing)<>true)
    End Function
    
    ''' <summary>
    ''' The serializer consults this before writing abzug.kindergeld.anteilig; the element appears
    ''' only when an object is assigned.
    ''' </summary>
    Public Overridable Function ShouldSerializeabzugkindergeldanteilig() As Boolean
        Return (Object.Equals(Me.mabzugkindergeldanteilig, Nothing)<>true)
    End Function
    
    ''' <summary>
    ''' Same Nothing check for the other child-related benefit deduction, controlling
    ''' abzug.sonstigeKindbezogeneLeistung.
    ''' </summary>
    Public Overridable Function ShouldSerializeabzugsonstigeKindbezogeneLeistung() As Boolean
        Return (Object.Equals(Me.mabzugsonstigeKindbezogeneLeistung, Nothing)<>true)
    End Function
    
    ''' <summary>
    ''' Honours the ShouldSerialize methods above, so the output contains only the elements they
    ''' allow. For example, an instance with only the percentage set yields
    ''' prozentsatz.mindestunterhalt and nothing for the unset reference fields.
    ''' </summary>
    Public Overridable Overloads Function Serialize() As String
        Dim result As String
        
        Dim reader As StreamReader = nothing
        Dim stream As MemoryStream = nothing

        Try

            stream = New MemoryStream
            ' Specify the XmlWriterSettings to use later in
            ' XmlWriter.Create(...)
            Dim xmlSettings As XmlWriterSettings =                        New XmlWriterSettings
            xmlSettings.Indent = true
            xmlSettings.IndentChars = "  "
            xmlSettings.NewLineOnAttributes = true
            ' Serialize
            Dim writer As XmlWriter =                        XmlWriter.Create(stream, xmlSettings)
            SerializerXml.Serialize(writer, Me)
            
            ' Rewinding is required before reading back, because writing leaves the position at
            ' the end of the stream.
            stream.Seek(0, SeekOrigin.Begin)
            
            ' Return xml serialized
            reader = New StreamReader(stream)
            result = reader.ReadToEnd
            
        Finally
            
            If (Not (reader) Is Nothing) Then
                reader.Dispose
            End If
            If (Not (stream) Is Nothing) Then
                stream.Dispose
            End If
        End Try
        Return result
    End Function
    
    ''' <summary>
    ''' Catches every exception from the string overload. The caller checks the Boolean result and
    ''' reads obj only when it is True, since obj is Nothing otherwise.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufe, ByRef exception As System.Exception) As Boolean

        exception = Nothing
        obj = Nothing

        Try
            
            obj = TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufe.Deserialize(input)
            Return true
            
        Catch _Exception As System.Exception

            exception = _Exception
                        
        End Try
        
        Return false

    End Function
    
    ''' <summary>
    ''' Discards the exception detail by passing Nothing to the ByRef parameter; use the
    ''' three-argument overload when the cause is needed.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufe) As Boolean

        Return TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufe.Deserialize(input, obj, Nothing)

    End Function
    
    ''' <summary>
    ''' Parses through an XmlReader over a StringReader. A Nothing input throws
    ''' ArgumentNullException and a document of another shape throws InvalidOperationException, both
    ''' reaching the caller.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufe
        Dim result As TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufe
        Dim reader As StringReader = nothing
        Try
            
            reader = New StringReader(input)
            result = CType(SerializerXml.Deserialize(XmlReader.Create(reader)),TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufe)
			
        Finally
            
            If (Not (reader) Is Nothing) Then
                reader.Dispose
            End If
        End Try
        
        Return result
    End Function
    
    ''' <summary>
    ''' The stream is neither rewound nor closed here. Deserialization starts at its current
    ''' position, and the caller must dispose it.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufe
        
		Return CType(SerializerXml.Deserialize(s),TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufe)

    End Function
    
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean

        exception = Nothing

        Try

            SaveToFile(fileName)
            Return true

        Catch  e As System.Exception

            exception = e
        End Try

        Return false
    End Function
    
    ''' <summary>
    ''' The XML is generated first and the file is opened only afterwards, so a failure in Serialize
    ''' never truncates an existing file.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)

        Dim streamWriter As StreamWriter = nothing
        
        Try
            
            Dim xmlString As String = Serialize
            Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            ' CreateText creates the file or overwrites an existing one, and the text written
            ' through it is UTF-8 encoded.
            streamWriter = xmlFile.CreateText
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally
            
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If
 
        End Try

    End Sub
    
    ''' <summary>
    ''' Reports a missing file, denied access or unparsable content as False, with the cause in
    ''' exception and obj set to Nothing.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufe, ByRef exception As System.Exception) As Boolean

        exception = Nothing
        obj = Nothing

        Try
                                
            obj = TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufe.LoadFromFile(fileName)
            Return true
            
        Catch _Exception As System.Exception
              
            exception = _Exception
                        
        End Try
        
        Return false
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufe) As Boolean

        Return TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufe.LoadFromFile(filename, obj, Nothing)

    End Function
    
    ''' <summary>
    ''' Reads the entire file as text and delegates to Deserialize(String), so a file and a string
    ''' with the same XML give equal results.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufe
        Dim result As TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufe
        Dim file As FileStream = nothing
        Dim sr As StreamReader = nothing
        Try

            ' FileMode.Open requires the file to exist and throws FileNotFoundException otherwise;
            ' FileAccess.Read lets files without write permission still be loaded.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close()
            file.Close()
            
            result = Deserialize(xmlString)
            
        Finally
            
            If (Not (file) Is Nothing) Then
                file.Dispose
            End If
            
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
            
        End Try
        
        Return result
    End Function
    
    ''' <summary>
    ''' Backing field for SerializerXml, shared by all instances of this class; it is Nothing until
    ''' first use.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
End Class
