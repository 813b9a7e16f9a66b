Option Strict On

Imports System.Xml.Serialization
Imports System.IO
Imports System.Xml

''' <summary>
''' Person data block with name, birth date and address in the xmeld33 namespace. AnonymousType
''' means the schema declares this type inline inside an element, so it has no schema type name of
''' its own.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.osci.de/xmeld33")>  _
Public Class typeAussteuerungIdentifikationPersonPersonendaten
    
    Private mname As typeNameNatuerlichePerson
    
    Private mgeburtsdatum As typeGeburtsdatum
    
    Private manschrift As typeAnschriftMelderechtInland

    ''' <summary>
    ''' Shared by all instances. It is built once, on first use of SerializerXml, and then reused,
    ''' because constructing an XmlSerializer is costly.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer
    
    Public Property name() As typeNameNatuerlichePerson
        Get
            Return Me.mname
        End Get
        Set
            Me.mname = Value
        End Set
    End Property
    
    Public Property geburtsdatum() As typeGeburtsdatum
        Get
            Return Me.mgeburtsdatum
        End Get
        Set
            Me.mgeburtsdatum = Value
        End Set
    End Property
    
    Public Property anschrift() As typeAnschriftMelderechtInland
        Get
            Return Me.manschrift
        End Get
        Set
            Me.manschrift = Value
        End Set
    End Property

    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(typeAussteuerungIdentifikationPersonPersonendaten))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' XmlSerializer finds ShouldSerialize methods by their names. Returning False leaves the name
    ''' element out of the output, which happens only when the field is Nothing.
    ''' </summary>
    Public Overridable Function ShouldSerializename() As Boolean
        Return Not [Object].Equals(Me.mname, Nothing)
    End Function
    
    ''' <summary>
    ''' Same rule for the birth date: the element is omitted only when the field is Nothing.
    ''' </summary>
    Public Overridable Function ShouldSerializegeburtsdatum() As Boolean
        Return Not [Object].Equals(Me.mgeburtsdatum, Nothing)
    End Function
    
    ''' <summary>
    ''' Same rule for the address: the element is omitted only when the field is Nothing.
    ''' </summary>
    Public Overridable Function ShouldSerializeanschrift() As Boolean
        Return Not [Object].Equals(Me.manschrift, Nothing)
    End Function

    ''' <summary>
    ''' Serialisiert dieses Objekt
    ''' </summary>
    ''' <returns>Serialisiertes Objekt als String</returns>
    Public Overridable Function Serialize() As String
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ms = New MemoryStream()

            Dim xws As New XmlWriterSettings()

            xws.Indent = True
            xws.IndentChars = "  "
            ' NewLineOnAttributes takes effect only because Indent is True. Each attribute is then
            ' written on its own line.
            xws.NewLineOnAttributes = True
            Dim writer As XmlWriter = XmlWriter.Create(ms, xws)

            SerializerXml.Serialize(writer, Me)

            ' After writing, the position sits at the end of the bytes. Without rewinding,
            ' ReadToEnd would return an empty string.
            ms.Seek(0, SeekOrigin.Begin)

            ' StreamReader decodes UTF-8 by default and skips a byte order mark if one is present.
            sr = New StreamReader(ms)

            Return sr.ReadToEnd()
        Finally
            ' Disposing the reader also closes ms, so the Dispose that follows does nothing more.
            If sr IsNot Nothing Then sr.Dispose()
            If ms IsNot Nothing Then ms.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Deserialisiert ein serialisiertes Objekt
    ''' </summary>
    ''' <param name="input">Serialisiertes Objekt als String</param>
    ''' <param name="obj">Objekt, das die deserialisierten Daten enthalten soll</param>
    ''' <returns>True, falls erfolgreich, False sonst.</returns>
    Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As typeAussteuerungIdentifikationPersonPersonendaten, ByRef exception As Exception) As Boolean
        ' Both outputs are reset first, so on failure the caller gets Nothing and the caught
        ' exception, never a value left over from an earlier call.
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
    ''' Same as the overload above, but the exception is discarded. Only the Boolean result shows a
    ''' failure.
    ''' </summary>
    Public Overloads Shared Function Deserialize(ByVal input As String, ByRef obj As typeAussteuerungIdentifikationPersonPersonendaten) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Overloads Shared Function Deserialize(ByVal input As String) As typeAussteuerungIdentifikationPersonPersonendaten
        Dim ms As StringReader = Nothing
        Try
            ' Nothing as input makes StringReader throw ArgumentNullException. Empty or malformed
            ' XML makes the serializer throw InvalidOperationException.
            ms = New StringReader(input)
            Return DirectCast(SerializerXml.Deserialize(XmlReader.Create(ms)), typeAussteuerungIdentifikationPersonPersonendaten)
        Finally
            If ms IsNot Nothing Then ms.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Reads from the stream's current position and leaves the stream open. The caller keeps
    ''' ownership of it.
    ''' </summary>
    Public Overloads Shared Function Deserialize(ByVal s As System.IO.Stream) As typeAussteuerungIdentifikationPersonPersonendaten
        Return DirectCast(SerializerXml.Deserialize(s), typeAussteuerungIdentifikationPersonPersonendaten)
    End Function

    ''' <summary>
    ''' Serialisiert dieses Objekt und speichert es in einer Datei
    ''' </summary>
    ''' <param name="fileName">Dateiname</param>
    ''' <param name="exception">Fehlermeldung oder Nothing, falls kein Fehler aufgetreten ist.</param>
    ''' <returns>True, falls erfolgreich gespeichert, False sonst.</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        ' Calls the one-argument SaveToFile, so an override of that method is what runs here.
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
    ''' Serialisiert dieses Objekt und speichert es in einer Datei
    ''' </summary>
    ''' <param name="fileName">Dateiname</param>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim writer As StreamWriter = Nothing
        Try
            ' Serializing before the file is opened means a serialization failure leaves an
            ' existing file untouched.
            Dim serializer As String = Serialize()
            Dim file As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            ' CreateText creates the file, or overwrites an existing one, and writes UTF-8.
            writer = file.CreateText()
            ' WriteLine adds a line break after the XML text.
            writer.WriteLine(serializer)
            writer.Close()
        Finally
            If writer IsNot Nothing Then writer.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Lädt ein serialisiertes Objekt aus einer Datei und gibt das Ergebnis nach "obj" zurück
    ''' </summary>
    ''' <param name="filename">Voller Dateiname</param>
    ''' <param name="obj">Ergebnisobjekt</param>
    ''' <param name="exception">Fehlermeldung oder Nothing, falls kein Fehler aufgetreten ist.</param>
    ''' <returns>True, falls erfolgreich, False sonst.</returns>
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeAussteuerungIdentifikationPersonPersonendaten, ByRef exception As Exception) As Boolean
        exception = Nothing
        ' Reset first, so a failed load always leaves obj as Nothing.
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Lädt ein serialisiertes Objekt aus einer Datei und gibt das Ergebnis nach "obj" zurück
    ''' </summary>
    ''' <param name="filename">Voller Dateiname</param>
    ''' <param name="obj">Ergebnisobjekt</param>
    ''' <returns>True, falls erfolgreich, False sonst.</returns>
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeAussteuerungIdentifikationPersonPersonendaten) As Boolean
        ' The exception is discarded. Only the Boolean result shows a failure.
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Lädt ein serialisiertes Objekt aus einer Datei und gibt das Ergebnis zurück
    ''' </summary>
    ''' <param name="fileName">Dateiname</param>
    ''' <returns>Objekt aus Datei als typeAussteuerungIdentifikationPersonPersonendaten</returns>
    Public Overloads Shared Function LoadFromFile(ByVal fileName As String) As typeAussteuerungIdentifikationPersonPersonendaten
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' FileMode.Open throws FileNotFoundException when the file does not exist. No file is
            ' ever created here.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            ' The whole file is read into memory and then parsed by the string overload, so that
            ' overload's error behaviour applies.
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            file.Close()

            Return Deserialize(xmlString)
        Finally
            ' Close has already released both objects. These Dispose calls matter only when an
            ' exception skips the Close calls.
            If file IsNot Nothing Then file.Dispose()
            If sr IsNot Nothing Then sr.Dispose()
        End Try
    End Function
End Class
