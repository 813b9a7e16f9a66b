'''<summary>
'''Für das Gericht relevante Beschlussdaten.
'''</summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850fAbsatz2ZPOVomGerichtAuszufuellen
    
    ''' <summary>
    ''' Each _shouldSerialize field turns True when the matching property setter runs, whether code
    ''' or XmlSerializer calls it during loading. All four fields start as False.
    ''' </summary>
    Private _shouldSerializeerfuellungGesetzlicherUnterhaltspflichten As Boolean
    
    Private _shouldSerializenotwendigerUnterhalt As Boolean
    
    Private _shouldSerializeguthabenPfaendungsschutzkontoSchuldner As Boolean
    
    Private _shouldSerializearbeitseinkommenSchuldner As Boolean
    
    ''' <summary>
    ''' Carries a fixed default sentence, so a new instance already holds this text. The text is
    ''' written out unless the property is set to Nothing or an empty string.
    ''' </summary>
    Private mpfaendungsgrenzenArbeitseinkommenkeineRuecksichtAuf850cZPO As String = "Der pfändbare Teil des Arbeitseinkommens wird ohne Rücksicht auf die in § 850c ZPO vorgesehenen Beschränkungen bestimmt."
    
    ''' <summary>
    ''' Both Boolean fields start as True. A fresh instance reports True for each until it is
    ''' assigned False, and loading XML that lacks the element leaves it True.
    ''' </summary>
    Private marbeitseinkommenSchuldner As Boolean = true
    
    Private mguthabenPfaendungsschutzkontoSchuldner As Boolean = true
    
    ''' <summary>
    ''' Decimal amounts default to 0 and have no separate unset state, so an amount of 0 and an
    ''' amount never assigned look the same.
    ''' </summary>
    Private mnotwendigerUnterhalt As Decimal
    
    Private merfuellungGesetzlicherUnterhaltspflichten As Decimal
    
    ''' <summary>
    ''' Nothing by default, which keeps the gruende element out of the output.
    ''' </summary>
    Private mgruende As String
    
    '''<summary>
    '''Das Arbeitseinkommen wird ohne Rücksicht auf die in § 850c geregelten Pfändungsgrenzen bestimmt.
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute("pfaendungsgrenzenArbeitseinkommen.keineRuecksichtAuf850cZPO")>  _
    Public Property pfaendungsgrenzenArbeitseinkommenkeineRuecksichtAuf850cZPO() As String
        Get
            Return Me.mpfaendungsgrenzenArbeitseinkommenkeineRuecksichtAuf850cZPO
        End Get
        Set
            ' Mapped through XmlElementAttribute because the element name contains a dot. The
            ' other properties in this class use their property names as element names.
            Me.mpfaendungsgrenzenArbeitseinkommenkeineRuecksichtAuf850cZPO = value
        End Set
    End Property
    
    '''<summary>
    '''Wenn dieser Wert zutrifft, ist die Pfändung des Arbeitseinkommens des Schuldners angeordnet.
    '''</summary>
    Public Property arbeitseinkommenSchuldner() As Boolean
        Get
            Return Me.marbeitseinkommenSchuldner
        End Get
        Set
            Me.marbeitseinkommenSchuldner = value
            ' As with the other setters, assigning a value equal to the current one still sets the
            ' flag.
            Me._shouldSerializearbeitseinkommenSchuldner = true
        End Set
    End Property
    
    '''<summary>
    '''Das Guthaben auf einem Pfändungsschutzkonto eines Schuldners wird auf Basis des Titels angeordnet.
    '''</summary>
    Public Property guthabenPfaendungsschutzkontoSchuldner() As Boolean
        Get
            Return Me.mguthabenPfaendungsschutzkontoSchuldner
        End Get
        Set
            Me.mguthabenPfaendungsschutzkontoSchuldner = value
            Me._shouldSerializeguthabenPfaendungsschutzkontoSchuldner = true
        End Set
    End Property
    
    '''<summary>
    '''Freigabebetrag zur Sicherung des notwendigen Unterhalts des Schuldners.
    '''</summary>
    Public Property notwendigerUnterhalt() As Decimal
        Get
            Return Me.mnotwendigerUnterhalt
        End Get
        Set
            Me.mnotwendigerUnterhalt = value
            Me._shouldSerializenotwendigerUnterhalt = true
        End Set
    End Property
    
    '''<summary>
    '''Freigabebetrag zur Erfüllung gesetzlicher Unterhaltspflichten des Schuldners.
    '''</summary>
    Public Property erfuellungGesetzlicherUnterhaltspflichten() As Decimal
        Get
            Return Me.merfuellungGesetzlicherUnterhaltspflichten
        End Get
        Set
            Me.merfuellungGesetzlicherUnterhaltspflichten = value
            Me._shouldSerializeerfuellungGesetzlicherUnterhaltspflichten = true
        End Set
    End Property
    
    '''<summary>
    '''Gründe für die Anordnung nach § 850f Absatz 2 ZPO. Hier ist insbesondere die Höhe von etwaigen Unterhaltsverpflichtungen zu nennen.
    '''</summary>
    Public Property gruende() As String
        Get
            Return Me.mgruende
        End Get
        Set
            Me.mgruende = value
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            ' Creates the serializer for this type on first use and caches it in the shared field
            ' below. This cache is separate from the one in the enclosing class.
            If (nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850fAbsatz2ZPOVomGerichtAuszufuellen._serializerXml Is Nothing) Then
                nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850fAbsatz2ZPOVomGerichtAuszufuellen._serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850fAbsatz2ZPOVomGerichtAuszufuellen))
            End If
            Return nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850fAbsatz2ZPOVomGerichtAuszufuellen._serializerXml
        End Get
    End Property
    
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    ''' <summary>
    ''' XmlSerializer calls this method by name before writing the element. A boxed Boolean never
    ''' equals Nothing, so the result is always True and arbeitseinkommenSchuldner is always
    ''' written.
    ''' </summary>
    Public Overridable Function ShouldSerializearbeitseinkommenSchuldner() As Boolean
        Return Not (Object.Equals(Me.marbeitseinkommenSchuldner, Nothing))
    End Function
    
    Public Overridable Function ShouldSerializeguthabenPfaendungsschutzkontoSchuldner() As Boolean
        Return Not (Object.Equals(Me.mguthabenPfaendungsschutzkontoSchuldner, Nothing))
    End Function
    
    ''' <summary>
    ''' The same holds for the Decimal amounts. A new instance serializes notwendigerUnterhalt and
    ''' erfuellungGesetzlicherUnterhaltspflichten as 0 rather than leaving them out.
    ''' </summary>
    Public Overridable Function ShouldSerializenotwendigerUnterhalt() As Boolean
        Return Not (Object.Equals(Me.mnotwendigerUnterhalt, Nothing))
    End Function
    
    Public Overridable Function ShouldSerializeerfuellungGesetzlicherUnterhaltspflichten() As Boolean
        Return Not (Object.Equals(Me.merfuellungGesetzlicherUnterhaltspflichten, Nothing))
    End Function
    
    ''' <summary>
    ''' Nothing or "" omits the element. For example, if you set the property to "" and save, the
    ''' element is missing, and loading that XML yields the default sentence again because the field
    ''' initializer sets it and nothing overwrites it.
    ''' </summary>
    Public Overridable Function ShouldSerializepfaendungsgrenzenArbeitseinkommenkeineRuecksichtAuf850cZPO() As Boolean
        Return Not (String.IsNullOrEmpty(Me.pfaendungsgrenzenArbeitseinkommenkeineRuecksichtAuf850cZPO))
    End Function
    
    ''' <summary>
    ''' An empty reason is treated like a missing one: "" is not written, so a save-and-load round
    ''' trip turns it into Nothing.
    ''' </summary>
    Public Overridable Function ShouldSerializegruende() As Boolean
        Return Not (String.IsNullOrEmpty(Me.gruende))
    End Function
    
    ''' <summary>
    ''' Serializes this section on its own into indented XML text, independent of the enclosing
    ''' class's Serialize.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim reader As System.IO.StreamReader = Nothing
        Dim ms As System.IO.MemoryStream = Nothing
        Dim returnValue As String
        Try 
            ms = New System.IO.MemoryStream
            Dim xws As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings
            xws.Indent = true
            xws.IndentChars = "  "
            xws.NewLineOnAttributes = true
            Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, xws)
            SerializerXml.Serialize(writer, Me)
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            reader = New System.IO.StreamReader(ms)
            ' ReadToEnd decodes the bytes the writer produced back into the returned string.
            returnValue = reader.ReadToEnd
        Finally
            If (Not (reader) Is Nothing) Then
                reader.Dispose
            End If
            If (Not (ms) Is Nothing) Then
                ms.Dispose
            End If
        End Try
        Return returnValue
    End Function
    
    ''' <summary>
    ''' Returns False and the exception instead of throwing. obj is reset to Nothing first, so after
    ''' a failure the caller never sees an earlier value left in it.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850fAbsatz2ZPOVomGerichtAuszufuellen, ByRef exception As System.Exception) As Boolean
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
    ''' Convenience form that keeps only the success flag.
    ''' </summary>
    Public Shared Function Deserialize([input] As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850fAbsatz2ZPOVomGerichtAuszufuellen) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize([input], obj, exception)
    End Function
    
    ''' <summary>
    ''' Throws for Nothing input, for malformed XML and for XML that does not match this type. The
    ''' StringReader is disposed in every case.
    ''' </summary>
    Public Shared Function Deserialize([input] As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850fAbsatz2ZPOVomGerichtAuszufuellen
        Dim stringReader As System.IO.StringReader = Nothing
        Try 
            stringReader = New System.IO.StringReader([input])
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)),nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850fAbsatz2ZPOVomGerichtAuszufuellen)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Parses from the caller's stream as it is, without rewinding or closing it.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850fAbsatz2ZPOVomGerichtAuszufuellen
        Return CType(SerializerXml.Deserialize(s),nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850fAbsatz2ZPOVomGerichtAuszufuellen)
    End Function
    
    ''' <summary>
    ''' Never throws. Errors from serializing or writing are returned through the exception argument
    ''' with False.
    ''' </summary>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try 
            SaveToFile(fileName)
            Return true
        Catch e As System.Exception
            exception = e
            Return false
        End Try
    End Function
    
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try 
            ' The XML is built before the file is opened, so a serialization failure leaves any
            ' existing file untouched.
            Dim xmlString As String = Serialize
            Dim fileInfo As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            streamWriter = fileInfo.CreateText
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' Error-returning wrapper around LoadFromFile(fileName). obj is Nothing whenever the result is
    ''' False.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850fAbsatz2ZPOVomGerichtAuszufuellen, ByRef exception As System.Exception) As Boolean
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
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850fAbsatz2ZPOVomGerichtAuszufuellen) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Reads the whole file into a string and parses it with Deserialize(String), so loading from a
    ''' file and from a string accept the same input.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As nachrichtzvstrforderungspfaendung2600002FachdatenBeschlussdatenAnordnungNach850fAbsatz2ZPOVomGerichtAuszufuellen
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try 
            ' Opens the file read-only and fails if it does not exist.
            file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            Return Deserialize(xmlString)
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
