' Holds one either-or choice, a Boolean written under either abnahmeVermoegensauskunft or
' ruecksendungVollstreckungsunterlagen, and converts it to and from XML strings and files. Item
' carries the value, and ItemElementName records which element name it uses. XmlSerializer links
' the two through the choice-identifier attribute. Every conversion goes through one shared
' serializer built on first use. SaveToFile and LoadFromFile wrap the string methods with file
' I/O, and the overloads with ByRef results turn exceptions into a False return.
Imports System.ComponentModel
Imports System.IO

Imports System.Xml
Imports System.Xml.Serialization

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),
 System.SerializableAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.xjustiz.de")>
Public Class nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_ohneOderNachPfaendungsversuchNachVorherigemPfaendungsversuchSchuldnerWiederholtNichtAngetroffenAuswahl_abnahmeVermoegensauskunftOderRuecksendungVollstreckungsunterlagen

    Private _shouldSerializeItemElementName As Boolean

    Private _shouldSerializeItem As Boolean

    Private mitem As Boolean

    ''' <summary>
    ''' Records which of the two element names Item belongs to. When reading, XmlSerializer fills it
    ''' from the element it found. When writing, its value decides which element name is emitted for
    ''' Item.
    ''' </summary>
    Private mitemElementName As ItemChoiceType14

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("abnahmeVermoegensauskunft"),
     System.Xml.Serialization.XmlElementAttribute("ruecksendungVollstreckungsunterlagen"),
     System.Xml.Serialization.XmlChoiceIdentifierAttribute("ItemElementName")>
    Property Item() As Boolean
        Get
            Return mitem
        End Get
        Set(ByVal value As Boolean)
            mitem = value
            _shouldSerializeItem = True
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>
    Public Property ItemElementName() As ItemChoiceType14
        Get
            Return Me.mitemElementName
        End Get
        Set(ByVal value As ItemChoiceType14)
            Me.mitemElementName = value
            _shouldSerializeItemElementName = True
        End Set
    End Property

    ''' <summary>
    ''' Builds the serializer on first access and keeps it in a shared field, so all instances and
    ''' all calls below reuse one serializer instead of creating a new one each time.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            If _serializerXml Is Nothing Then _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_ohneOderNachPfaendungsversuchNachVorherigemPfaendungsversuchSchuldnerWiederholtNichtAngetroffenAuswahl_abnahmeVermoegensauskunftOderRuecksendungVollstreckungsunterlagen))
            Return _serializerXml
        End Get
    End Property

    Private Shared _serializerXml As XmlSerializer

    Public Overridable Function ShouldSerializeItem() As Boolean
        Return Not Equals(mitem, Nothing)
    End Function

    ''' <summary>
    ''' Returns True once ItemElementName has been assigned, or when its value is not the zero
    ''' member. For example, a new object gives False. After ItemElementName is set to the zero
    ''' member, the flag makes it True, which the numeric test alone could not tell apart from an
    ''' unset field.
    ''' </summary>
    Public Overridable Function ShouldSerializeItemElementName() As Boolean
        If _shouldSerializeItemElementName Then Return True
        Return CInt(Me.mitemElementName) <> 0
    End Function

    ''' <summary>
    ''' Writes the object as indented XML into a memory buffer, with two spaces per level and each
    ''' attribute on its own line, then returns the buffer decoded as a string.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim sw As StreamReader = Nothing
        Dim ms As MemoryStream = nothing
        try
            ms = New MemoryStream()
            Dim settings As New XmlWriterSettings()
            settings.Indent = True
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = True
            Dim writer As XmlWriter
            writer = XmlWriter.Create(ms, settings)

            ' Serialize using the XmlWriter.
            SerializerXml.Serialize(writer, Me)
            ' The writer buffers its output. Without this flush, the buffer could still lack the
            ' final bytes when it is read back.
            writer.Flush()
            ' Rewinds the buffer, because writing left the position at its end and ReadToEnd would
            ' otherwise return an empty string.
            ms.Seek(Offset:=0, loc:=SeekOrigin.Begin)
            sw = New StreamReader(ms)
            Serialize = sw.ReadToEnd
        finally
            If (sw IsNot Nothing) Then
                sw.Dispose()
            End If
            If (ms IsNot Nothing) Then
                ms.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Non-throwing form. It returns True with obj filled, or False with obj set to Nothing and the
    ''' caught exception in exception.
    ''' </summary>
    Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_ohneOderNachPfaendungsversuchNachVorherigemPfaendungsversuchSchuldnerWiederholtNichtAngetroffenAuswahl_abnahmeVermoegensauskunftOderRuecksendungVollstreckungsunterlagen, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_ohneOderNachPfaendungsversuchNachVorherigemPfaendungsversuchSchuldnerWiederholtNichtAngetroffenAuswahl_abnahmeVermoegensauskunftOderRuecksendungVollstreckungsunterlagen.Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            return False
        End Try
    End Function

    Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_ohneOderNachPfaendungsversuchNachVorherigemPfaendungsversuchSchuldnerWiederholtNichtAngetroffenAuswahl_abnahmeVermoegensauskunftOderRuecksendungVollstreckungsunterlagen) As Boolean
        ' Passes Nothing for the exception, so a caller of this overload learns only True or
        ' False.
        return Deserialize(input, obj, Nothing)
    End Function

    ''' <summary>
    ''' Parses a complete XML string into a new instance. Malformed text or an unexpected root
    ''' element makes XmlSerializer throw InvalidOperationException, and a Nothing input makes
    ''' StringReader throw.
    ''' </summary>
    Public Overloads Shared Function Deserialize(ByVal input As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_ohneOderNachPfaendungsversuchNachVorherigemPfaendungsversuchSchuldnerWiederholtNichtAngetroffenAuswahl_abnahmeVermoegensauskunftOderRuecksendungVollstreckungsunterlagen
        Dim sr As StringReader = Nothing
        try
            sr = New StringReader(input)
            Deserialize = CType(SerializerXml.Deserialize(XmlReader.Create(sr)), nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_ohneOderNachPfaendungsversuchNachVorherigemPfaendungsversuchSchuldnerWiederholtNichtAngetroffenAuswahl_abnahmeVermoegensauskunftOderRuecksendungVollstreckungsunterlagen)
        finally
            If (sr IsNot Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Reads from the caller's stream and never disposes it, so closing it stays with the caller.
    ''' </summary>
    Public Overloads Shared Function Deserialize(ByVal s As System.IO.Stream) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_ohneOderNachPfaendungsversuchNachVorherigemPfaendungsversuchSchuldnerWiederholtNichtAngetroffenAuswahl_abnahmeVermoegensauskunftOderRuecksendungVollstreckungsunterlagen
        Return CType(SerializerXml.Deserialize(s), nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_ohneOderNachPfaendungsversuchNachVorherigemPfaendungsversuchSchuldnerWiederholtNichtAngetroffenAuswahl_abnahmeVermoegensauskunftOderRuecksendungVollstreckungsunterlagen)
    End Function

    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        try
            SaveToFile(fileName)
            return true
        catch ex as System.Exception
            exception = ex
            return false
        end try
    End Function

    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        try
            ' Serializing before the file is opened means a serialization failure leaves any
            ' existing file untouched.
            Dim xmlString as String = Serialize
            Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(FileName)
            ' CreateText creates the file or truncates an existing one and writes UTF-8. WriteLine
            ' then adds a line break after the XML.
            streamWriter = xmlFile.CreateText
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        finally
            if (streamWriter IsNot Nothing) Then
                streamWriter.Dispose
            end if
        end try
    End Sub

    ''' <summary>
    ''' Works like the Deserialize wrapper: a missing file, a read error or invalid XML yields
    ''' False, obj set to Nothing and the exception.
    ''' </summary>
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_ohneOderNachPfaendungsversuchNachVorherigemPfaendungsversuchSchuldnerWiederholtNichtAngetroffenAuswahl_abnahmeVermoegensauskunftOderRuecksendungVollstreckungsunterlagen, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        try
            obj = LoadFromFile(fileName)
            return True
        catch ex As System.Exception
            exception = ex
            return False
        end try
    End Function

    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_ohneOderNachPfaendungsversuchNachVorherigemPfaendungsversuchSchuldnerWiederholtNichtAngetroffenAuswahl_abnahmeVermoegensauskunftOderRuecksendungVollstreckungsunterlagen) As Boolean
        return LoadFromFile(fileName, obj, Nothing)
    End Function

    ''' <summary>
    ''' Reads the whole file as text and hands it to Deserialize(String), so file input and string
    ''' input are parsed the same way.
    ''' </summary>
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrvollstreckungsauftrag2600003FachdatenAuftraegeAbnahmeVermoegensauskunftAuswahl_ohneOderNachPfaendungsversuchNachVorherigemPfaendungsversuchSchuldnerWiederholtNichtAngetroffenAuswahl_abnahmeVermoegensauskunftOderRuecksendungVollstreckungsunterlagen
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            ' FileMode.Open throws FileNotFoundException when the file does not exist, and nothing
            ' is ever created here.
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim xmlString as String = sr.ReadToEnd
            ' Both streams are closed before parsing, so the file is released before Deserialize
            ' runs. The Dispose calls in Finally matter when reading throws.
            sr.Close()
            fs.Close()
            return Deserialize(xmlString)
        finally
            If fs IsNot Nothing Then 
                fs.Dispose()
            End If
            If sr IsNot Nothing Then 
                sr.Dispose()
            End If
        end try
    End Function

End Class
