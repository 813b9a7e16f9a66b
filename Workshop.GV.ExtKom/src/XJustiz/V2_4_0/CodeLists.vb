Option Explicit On
Option Strict Off

Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO

Namespace XJustiz.V2_4_0

    ''' <summary>
    ''' XJustiz Codeliste GVZ_Buchungsart
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     XmlType("Code.GVZ.Buchungsart", _
    Namespace:="http://www.xjustiz.de")>
    Partial Public Class CodeGVZBuchungsart
        Inherits Code

        ''' <summary>
        ''' Each code-list type keeps one serializer, shared by all its instances and built on first
        ''' use, so the XML mapping for this type is created once instead of on every call.
        ''' </summary>
        Private Shared sSerializer As XmlSerializer

        Private Shared ReadOnly Property Serializer() As XmlSerializer
            Get
                If (sSerializer Is Nothing) Then
                    ' The serializer is bound to this exact type and to its XmlType name and
                    ' namespace. XML written for another code-list type will not deserialize
                    ' through it.
                    sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(CodeGVZBuchungsart))
                End If
                Return sSerializer
            End Get
        End Property

        ''' <summary>
        ''' XJustiz Codeliste GVZ_Buchungsart serialisieren.
        ''' </summary>
        ''' <returns>Serialisierte Codeliste</returns>
        Public Overridable Overloads Function Serialize() As String
            ' Both are declared outside the Try so that Finally can dispose whichever of them was
            ' actually created.
            Dim reader As StreamReader = Nothing
            Dim stream As MemoryStream = Nothing
            Try
                stream = New MemoryStream
                Dim settings As XmlWriterSettings = New XmlWriterSettings
                ' Default settings write UTF-8 with a byte order mark and an XML declaration that
                ' names utf-8.
                Dim writer As XmlWriter = XmlWriter.Create(stream, settings)
                Serializer.Serialize(writer, Me)

                ' Serializing leaves the position at the end of the written bytes. Without this
                ' rewind, ReadToEnd would return an empty string.
                stream.Seek(0, SeekOrigin.Begin)
                ' The reader detects the UTF-8 byte order mark and leaves it out of the returned
                ' string.
                reader = New StreamReader(stream)
                ' The whole string is read before Finally runs, so disposing the reader and stream
                ' cannot cut the result short.
                Return reader.ReadToEnd
            Finally
                ' Disposing the reader also closes the memory stream, so the second Dispose below
                ' has no further effect.
                If reader IsNot Nothing Then
                    reader.Dispose()
                End If
                If stream IsNot Nothing Then
                    stream.Dispose()
                End If
            End Try
        End Function

        ''' <summary>
        ''' XJustiz Codeliste GVZ_Buchungsart deserialisieren.
        ''' </summary>
        ''' <param name="input">Serialisierte Codeliste</param>
        ''' <param name="obj">Deserialisierte Codeliste</param>
        ''' <param name="exception">File exception if error occurs</param>
        ''' <returns>Objekt deserialisiert ja/nein</returns>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGVZBuchungsart, ByRef exception As System.Exception) As Boolean
            ' Both outputs are reset first. On failure obj is Nothing and exception holds the
            ' cause, never a value the caller passed in.
            exception = Nothing
            obj = Nothing
            Try
                ' Any failure of the single-argument overload is caught here and reported through
                ' the return value instead of being thrown. This includes null input, malformed
                ' XML and a wrong root element.
                obj = CodeGVZBuchungsart.Deserialize(input)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function

        ''' <summary>
        ''' XJustiz Codeliste GVZ_Buchungsart deserialisieren.
        ''' </summary>
        ''' <param name="input">Serialisierte Codeliste</param>
        ''' <param name="obj">Deserialisierte Codeliste</param>
        ''' <returns>Objekt deserialisiert ja/nein</returns>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGVZBuchungsart) As Boolean
            ' This overload is for callers that only need success or failure. The cause of a
            ' failure is discarded.
            Dim exception As Exception = Nothing
            Return Deserialize(input, obj, exception)
        End Function

        ''' <summary>
        ''' XJustiz Codeliste GVZ_Buchungsart deserialisieren.
        ''' </summary>
        ''' <param name="input">Serialisierte Codeliste</param>
        ''' <returns>Deserialisierte Codeliste</returns>
        Public Shared Function Deserialize(ByVal input As String) As CodeGVZBuchungsart
            Dim stringReader As StringReader = Nothing
            Try
                ' A null input makes StringReader throw ArgumentNullException before any parsing
                ' starts.
                stringReader = New StringReader(input)
                ' Malformed XML, or a root element this serializer does not accept, makes
                ' Deserialize throw an InvalidOperationException that wraps the underlying error.
                Return CType(CodeGVZBuchungsart.Serializer.Deserialize(XmlReader.Create(stringReader)), CodeGVZBuchungsart)
            Finally
                If stringReader IsNot Nothing Then
                    stringReader.Dispose()
                End If
            End Try
        End Function

        ''' <summary>
        ''' XJustiz Codeliste GVZ_Buchungsart deserialisieren
        ''' </summary>
        ''' <param name="s">Stream</param>
        ''' <returns>Deserialisierte Codeliste</returns>
        Public Shared Function Deserialize(ByVal s As Stream) As CodeGVZBuchungsart
            ' Reading starts at the stream's current position. The stream is left open and stays
            ' owned by the caller.
            Return CType(CodeGVZBuchungsart.Serializer.Deserialize(s), CodeGVZBuchungsart)
        End Function

        ''' <summary>
        ''' XJustiz Codeliste GVZ_Buchungsart serialisieren und speichern Datei.
        ''' </summary>
        ''' <param name="fileName">Dateiname</param>
        ''' <param name="exception">File exception if error occurs</param>
        ''' <returns>Datei speichern ja/nein</returns>
        Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
            ' Cleared first so that a successful save never hands back a stale exception.
            exception = Nothing
            Try
                ' This calls the overridable one-argument SaveToFile, so an override in a derived
                ' class is what runs here.
                SaveToFile(fileName)
                Return True
            Catch e As Exception
                exception = e
                Return False
            End Try
        End Function

        ''' <summary>
        ''' XJustiz Codeliste GVZ_Buchungsart serialisieren und speichern Datei.
        ''' </summary>
        ''' <param name="fileName">Dateiname</param>
        Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
            Dim streamWriter As StreamWriter = Nothing
            Try
                ' The XML is built before the file is opened. A serialization failure therefore
                ' leaves any existing file untouched.
                Dim xmlString As String = Serialize()
                Dim xmlFile As FileInfo = New FileInfo(fileName)
                ' CreateText creates the file or overwrites an existing one, and writes UTF-8
                ' without a byte order mark.
                streamWriter = xmlFile.CreateText
                ' WriteLine adds a line break after the XML. LoadFromFile reads it back as
                ' whitespace after the root element, which the parser accepts.
                streamWriter.WriteLine(xmlString)
                ' Close flushes the text to the file. The Dispose in Finally only matters when a
                ' step above threw first.
                streamWriter.Close()
            Finally
                If streamWriter IsNot Nothing Then
                    streamWriter.Dispose()
                End If
            End Try
        End Sub

        ''' <summary>
        ''' XJustiz Codeliste GVZ_Buchungsart deserialisieren und laden aus Datei.
        ''' </summary>
        ''' <param name="fileName">Dateiname</param>
        ''' <param name="obj">Codeliste</param>
        ''' <param name="exception">File exception if error occurs</param>
        ''' <returns>Objekt deserialisieren und laden ja/nein</returns>
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGVZBuchungsart, ByRef exception As System.Exception) As Boolean
            ' Outputs are reset before the attempt. Whether the file is missing, unreadable or
            ' holds bad XML, obj ends up Nothing and the cause lands in exception.
            exception = Nothing
            obj = Nothing
            Try
                obj = CodeGVZBuchungsart.LoadFromFile(fileName)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function

        ''' <summary>
        ''' XJustiz Codeliste GVZ_Buchungsart deserialisieren und laden aus Datei.
        ''' </summary>
        ''' <param name="fileName">Dateiname</param>
        ''' <param name="obj">Codeliste</param>
        ''' <returns>Objekt deserialisieren und laden ja/nein</returns>
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGVZBuchungsart) As Boolean
            ' The cause of a failure is dropped; only the Boolean result and obj reach the caller.
            Dim exception As Exception = Nothing
            Return LoadFromFile(fileName, obj, exception)
        End Function

        ''' <summary>
        ''' XJustiz Codeliste GVZ_Buchungsart deserialisieren und laden aus Datei.
        ''' </summary>
        ''' <param name="fileName">Dateiname</param>
        ''' <returns>Deserialisierte Codeliste</returns>
        Public Shared Function LoadFromFile(ByVal fileName As String) As CodeGVZBuchungsart
            Dim fileStream As FileStream = Nothing
            Dim streamReader As StreamReader = Nothing
            Try
                ' FileMode.Open requires the file to exist and throws FileNotFoundException
                ' otherwise. While the file is open, others may read it but not write it.
                fileStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                ' The reader honours a byte order mark and otherwise assumes UTF-8. Files with or
                ' without a BOM, including those written by SaveToFile, read the same.
                streamReader = New StreamReader(fileStream)
                Dim xmlString As String = streamReader.ReadToEnd
                ' Both are closed before parsing begins, so the file handle is released before
                ' deserialization runs.
                streamReader.Close()
                fileStream.Close()

                ' Parsing goes through the string overload, so the same exceptions apply as for
                ' Deserialize(input).
                Return CodeGVZBuchungsart.Deserialize(xmlString)
            Finally
                ' On success these repeat the Close calls above. They close the file when reading
                ' threw before reaching them.
                If fileStream IsNot Nothing Then
                    fileStream.Dispose()
                End If
                If streamReader IsNot Nothing Then
                    streamReader.Dispose()
                End If
            End Try
        End Function

        Public Sub New()
            MyBase.New()
            ' Every new instance starts with this list's URI and version. XmlSerializer runs this
            ' constructor before filling the object, so these values stay whenever the input omits
            ' them.
            Me.listURI = "urn:xoev-de:xjustiz:codeliste:gvz.buchungsart"
            ' Version of the GVZ_Buchungsart list that new instances claim.
            Me.listVersionID = "2.1"
        End Sub
    End Class

    ''' <summary>
    ''' XJustiz Codeliste GVZ_Auftragsart
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     XmlType("Code.GVZ.Auftragsart", _
    Namespace:="http://www.xjustiz.de")>
    Partial Public Class CodeGVZAuftragsart
        Inherits Code

        ''' <summary>
        ''' Same lazily built, per-type serializer as for GVZ_Buchungsart. It accepts only XML for
        ''' Code.GVZ.Auftragsart.
        ''' </summary>
        Private Shared sSerializer As XmlSerializer

        Private Shared ReadOnly Property Serializer() As XmlSerializer
            Get
                If (sSerializer Is Nothing) Then
                    sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(CodeGVZAuftragsart))
                End If
                Return sSerializer
            End Get
        End Property

        ''' <summary>
        ''' XJustiz Codeliste GVZ_Auftragsart serialisieren.
        ''' </summary>
        ''' <returns>Serialisierte Codeliste</returns>
        Public Overridable Overloads Function Serialize() As String
            Dim reader As StreamReader = Nothing
            Dim stream As MemoryStream = Nothing
            Try
                stream = New MemoryStream
                ' Default settings produce UTF-8 with a byte order mark. The StreamReader below
                ' strips that mark from the result.
                Dim settings As XmlWriterSettings = New XmlWriterSettings
                Dim writer As XmlWriter = XmlWriter.Create(stream, settings)
                Serializer.Serialize(writer, Me)

                ' The rewind is required. Without it, the read starts at the end and yields an
                ' empty string.
                stream.Seek(0, SeekOrigin.Begin)
                reader = New StreamReader(stream)
                Return reader.ReadToEnd
            Finally
                If reader IsNot Nothing Then
                    reader.Dispose()
                End If
                If stream IsNot Nothing Then
                    stream.Dispose()
                End If
            End Try
        End Function

        ''' <summary>
        ''' XJustiz Codeliste GVZ_Auftragsart deserialisieren.
        ''' </summary>
        ''' <param name="input">Serialisierte Codeliste</param>
        ''' <param name="obj">Deserialisierte Codeliste</param>
        ''' <param name="exception">File exception if error occurs</param>
        ''' <returns>Objekt deserialisiert ja/nein</returns>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGVZAuftragsart, ByRef exception As System.Exception) As Boolean
            ' Resetting both outputs guarantees obj is Nothing whenever False is returned.
            exception = Nothing
            obj = Nothing
            Try
                obj = CodeGVZAuftragsart.Deserialize(input)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function

        ''' <summary>
        ''' XJustiz Codeliste GVZ_Auftragsart deserialisieren.
        ''' </summary>
        ''' <param name="input">Serialisierte Codeliste</param>
        ''' <param name="obj">Deserialisierte Codeliste</param>
        ''' <returns>Objekt deserialisiert ja/nein</returns>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGVZAuftragsart) As Boolean
            Dim exception As Exception = Nothing
            Return Deserialize(input, obj, exception)
        End Function

        ''' <summary>
        ''' XJustiz Codeliste GVZ_Auftragsart deserialisieren.
        ''' </summary>
        ''' <param name="input">Serialisierte Codeliste</param>
        ''' <returns>Deserialisierte Codeliste</returns>
        Public Shared Function Deserialize(ByVal input As String) As CodeGVZAuftragsart
            Dim stringReader As StringReader = Nothing
            Try
                ' Null input throws ArgumentNullException here. The wrapper overloads above turn
                ' it into a False result.
                stringReader = New StringReader(input)
                Return CType(CodeGVZAuftragsart.Serializer.Deserialize(XmlReader.Create(stringReader)), CodeGVZAuftragsart)
            Finally
                If stringReader IsNot Nothing Then
                    stringReader.Dispose()
                End If
            End Try
        End Function

        ''' <summary>
        ''' XJustiz Codeliste GVZ_Auftragsart deserialisieren
        ''' </summary>
        ''' <param name="s">Stream</param>
        ''' <returns>Deserialisierte Codeliste</returns>
        Public Shared Function Deserialize(ByVal s As Stream) As CodeGVZAuftragsart
            ' The caller's stream is neither rewound nor closed; reading begins wherever its
            ' position is.
            Return CType(CodeGVZAuftragsart.Serializer.Deserialize(s), CodeGVZAuftragsart)
        End Function

        ''' <summary>
        ''' XJustiz Codeliste GVZ_Auftragsart serialisieren und speichern Datei.
        ''' </summary>
        ''' <param name="fileName">Dateiname</param>
        ''' <param name="exception">File exception if error occurs</param>
        ''' <returns>Datei speichern ja/nein</returns>
        Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            Try
                ' Dispatches to the overridable overload, so derived classes change saving in one
                ' place.
                SaveToFile(fileName)
                Return True
            Catch e As Exception
                exception = e
                Return False
            End Try
        End Function

        ''' <summary>
        ''' XJustiz Codeliste GVZ_Auftragsart serialisieren und speichern Datei.
        ''' </summary>
        ''' <param name="fileName">Dateiname</param>
        Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
            Dim streamWriter As StreamWriter = Nothing
            Try
                ' Serializing first means a failure here never truncates an existing file.
                Dim xmlString As String = Serialize()
                Dim xmlFile As FileInfo = New FileInfo(fileName)
                ' An existing file at this path is overwritten, not appended to.
                streamWriter = xmlFile.CreateText
                streamWriter.WriteLine(xmlString)
                streamWriter.Close()
            Finally
                If streamWriter IsNot Nothing Then
                    streamWriter.Dispose()
                End If
            End Try
        End Sub

        ''' <summary>
        ''' XJustiz Codeliste GVZ_Auftragsart deserialisieren und laden aus Datei.
        ''' </summary>
        ''' <param name="fileName">Dateiname</param>
        ''' <param name="obj">Codeliste</param>
        ''' <param name="exception">File exception if error occurs</param>
        ''' <returns>Objekt deserialisieren und laden ja/nein</returns>
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGVZAuftragsart, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = CodeGVZAuftragsart.LoadFromFile(fileName)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function

        ''' <summary>
        ''' XJustiz Codeliste GVZ_Auftragsart deserialisieren und laden aus Datei.
        ''' </summary>
        ''' <param name="fileName">Dateiname</param>
        ''' <param name="obj">Codeliste</param>
        ''' <returns>Objekt deserialisieren und laden ja/nein</returns>
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGVZAuftragsart) As Boolean
            Dim exception As Exception = Nothing
            Return LoadFromFile(fileName, obj, exception)
        End Function

        ''' <summary>
        ''' XJustiz Codeliste GVZ_Auftragsart deserialisieren und laden aus Datei.
        ''' </summary>
        ''' <param name="fileName">Dateiname</param>
        ''' <returns>Deserialisierte Codeliste</returns>
        Public Shared Function LoadFromFile(ByVal fileName As String) As CodeGVZAuftragsart
            Dim fileStream As FileStream = Nothing
            Dim streamReader As StreamReader = Nothing
            Try
                ' A missing file throws FileNotFoundException, which the three-argument overload
                ' reports through exception.
                fileStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                streamReader = New StreamReader(fileStream)
                Dim xmlString As String = streamReader.ReadToEnd
                ' The file is released before parsing starts.
                streamReader.Close()
                fileStream.Close()

                Return CodeGVZAuftragsart.Deserialize(xmlString)
            Finally
                If fileStream IsNot Nothing Then
                    fileStream.Dispose()
                End If
                If streamReader IsNot Nothing Then
                    streamReader.Dispose()
                End If
            End Try
        End Function

        Public Sub New()
            MyBase.New()
            ' Default list URI for GVZ_Auftragsart. Values present in deserialized input replace
            ' it.
            Me.listURI = "urn:xoev-de:xjustiz:codeliste:gvz.auftragsart"
            ' Version 2.0 here, while GVZ_Buchungsart and GDS_Registerzeichen default to 2.1.
            Me.listVersionID = "2.0"
        End Sub
    End Class

    ''' <summary>
    ''' XJustiz Codeliste GDS_Personalstatut
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     XmlType("Code.GDS.Personalstatut", _
    Namespace:="http://www.xjustiz.de")>
    Partial Public Class CodeGDSPersonalstatut
        Inherits Code

        ''' <summary>
        ''' Per-type serializer for Code.GDS.Personalstatut, created on first use and then reused.
        ''' </summary>
        Private Shared sSerializer As XmlSerializer

        Private Shared ReadOnly Property Serializer() As XmlSerializer
            Get
                If (sSerializer Is Nothing) Then
                    sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(CodeGDSPersonalstatut))
                End If
                Return sSerializer
            End Get
        End Property

        ''' <summary>
        ''' XJustiz Codeliste GDS_Personalstatut serialisieren.
        ''' </summary>
        ''' <returns>Serialisierte Codeliste</returns>
        Public Overridable Overloads Function Serialize() As String
            Dim reader As StreamReader = Nothing
            Dim stream As MemoryStream = Nothing
            Try
                stream = New MemoryStream
                Dim settings As XmlWriterSettings = New XmlWriterSettings
                ' Default XmlWriterSettings: UTF-8 with a byte order mark and an XML declaration.
                Dim writer As XmlWriter = XmlWriter.Create(stream, settings)
                Serializer.Serialize(writer, Me)

                ' Rewinds past the bytes just written so the reader sees the whole document.
                stream.Seek(0, SeekOrigin.Begin)
                reader = New StreamReader(stream)
                Return reader.ReadToEnd
            Finally
                If reader IsNot Nothing Then
                    reader.Dispose()
                End If
                If stream IsNot Nothing Then
                    stream.Dispose()
                End If
            End Try
        End Function

        ''' <summary>
        ''' XJustiz Codeliste GDS_Personalstatut deserialisieren.
        ''' </summary>
        ''' <param name="input">Serialisierte Codeliste</param>
        ''' <param name="obj">Deserialisierte Codeliste</param>
        ''' <param name="exception">File exception if error occurs</param>
        ''' <returns>Objekt deserialisiert ja/nein</returns>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGDSPersonalstatut, ByRef exception As System.Exception) As Boolean
            ' Outputs start cleared, so a caller never mistakes an old object for a fresh result.
            exception = Nothing
            obj = Nothing
            Try
                obj = CodeGDSPersonalstatut.Deserialize(input)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function

        ''' <summary>
        ''' XJustiz Codeliste GDS_Personalstatut deserialisieren.
        ''' </summary>
        ''' <param name="input">Serialisierte Codeliste</param>
        ''' <param name="obj">Deserialisierte Codeliste</param>
        ''' <returns>Objekt deserialisiert ja/nein</returns>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGDSPersonalstatut) As Boolean
            Dim exception As Exception = Nothing
            Return Deserialize(input, obj, exception)
        End Function

        ''' <summary>
        ''' XJustiz Codeliste GDS_Personalstatut deserialisieren.
        ''' </summary>
        ''' <param name="input">Serialisierte Codeliste</param>
        ''' <returns>Deserialisierte Codeliste</returns>
        Public Shared Function Deserialize(ByVal input As String) As CodeGDSPersonalstatut
            Dim stringReader As StringReader = Nothing
            Try
                stringReader = New StringReader(input)
                ' Rejects XML whose root element does not match Code.GDS.Personalstatut, throwing
                ' InvalidOperationException.
                Return CType(CodeGDSPersonalstatut.Serializer.Deserialize(XmlReader.Create(stringReader)), CodeGDSPersonalstatut)
            Finally
                If stringReader IsNot Nothing Then
                    stringReader.Dispose()
                End If
            End Try
        End Function

        ''' <summary>
        ''' XJustiz Codeliste GDS_Personalstatut deserialisieren
        ''' </summary>
        ''' <param name="s">Stream</param>
        ''' <returns>Deserialisierte Codeliste</returns>
        Public Shared Function Deserialize(ByVal s As Stream) As CodeGDSPersonalstatut
            Return CType(CodeGDSPersonalstatut.Serializer.Deserialize(s), CodeGDSPersonalstatut)
        End Function

        ''' <summary>
        ''' XJustiz Codeliste GDS_Personalstatut serialisieren und speichern Datei.
        ''' </summary>
        ''' <param name="fileName">Dateiname</param>
        ''' <param name="exception">File exception if error occurs</param>
        ''' <returns>Datei speichern ja/nein</returns>
        Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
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
        ''' XJustiz Codeliste GDS_Personalstatut serialisieren und speichern Datei.
        ''' </summary>
        ''' <param name="fileName">Dateiname</param>
        Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
            Dim streamWriter As StreamWriter = Nothing
            Try
                ' The XML is produced before the file is touched.
                Dim xmlString As String = Serialize()
                Dim xmlFile As FileInfo = New FileInfo(fileName)
                ' Overwrites any existing file, written as UTF-8 without a byte order mark.
                streamWriter = xmlFile.CreateText
                streamWriter.WriteLine(xmlString)
                streamWriter.Close()
            Finally
                If streamWriter IsNot Nothing Then
                    streamWriter.Dispose()
                End If
            End Try
        End Sub

        ''' <summary>
        ''' XJustiz Codeliste GDS_Personalstatut deserialisieren und laden aus Datei.
        ''' </summary>
        ''' <param name="fileName">Dateiname</param>
        ''' <param name="obj">Codeliste</param>
        ''' <param name="exception">File exception if error occurs</param>
        ''' <returns>Objekt deserialisieren und laden ja/nein</returns>
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSPersonalstatut, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = CodeGDSPersonalstatut.LoadFromFile(fileName)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function

        ''' <summary>
        ''' XJustiz Codeliste GDS_Personalstatut deserialisieren und laden aus Datei.
        ''' </summary>
        ''' <param name="fileName">Dateiname</param>
        ''' <param name="obj">Codeliste</param>
        ''' <returns>Objekt deserialisieren und laden ja/nein</returns>
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSPersonalstatut) As Boolean
            Dim exception As Exception = Nothing
            Return LoadFromFile(fileName, obj, exception)
        End Function

        ''' <summary>
        ''' XJustiz Codeliste GDS_Personalstatut deserialisieren und laden aus Datei.
        ''' </summary>
        ''' <param name="fileName">Dateiname</param>
        ''' <returns>Deserialisierte Codeliste</returns>
        Public Shared Function LoadFromFile(ByVal fileName As String) As CodeGDSPersonalstatut
            Dim fileStream As FileStream = Nothing
            Dim streamReader As StreamReader = Nothing
            Try
                ' Opened read-only; other processes may still read the file meanwhile.
                fileStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                streamReader = New StreamReader(fileStream)
                Dim xmlString As String = streamReader.ReadToEnd
                streamReader.Close()
                fileStream.Close()

                ' Errors from parsing propagate exactly as from Deserialize(input).
                Return CodeGDSPersonalstatut.Deserialize(xmlString)
            Finally
                If fileStream IsNot Nothing Then
                    fileStream.Dispose()
                End If
                If streamReader IsNot Nothing Then
                    streamReader.Dispose()
                End If
            End Try
        End Function

        Public Sub New()
            MyBase.New()
            ' Default list URI; XmlSerializer calls this constructor, so the value survives input
            ' that omits it.
            Me.listURI = "urn:xoev-de:xjustiz:codeliste:gds.personalstatut"
            ' Default version of the GDS_Personalstatut list.
            Me.listVersionID = "2.0"
        End Sub
    End Class

    ''' <summary>
    ''' XJustiz Codeliste GDS_BNotK_Ereignisse
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"), _
    System.SerializableAttribute(), _
    System.Diagnostics.DebuggerStepThroughAttribute(), _
    System.ComponentModel.DesignerCategoryAttribute("code"), _
    XmlType("Code.GDS.BNotK.Ereignisse", _
   Namespace:="http://www.xjustiz.de")>
    Public Class CodeGDSBNotKEreignisse
        Inherits Code

        ''' <summary>
        ''' This class has no constructor of its own, so listURI and listVersionID start with
        ''' whatever Code sets. The serializer is built on first use and shared, as in the other
        ''' code lists.
        ''' </summary>
        Private Shared sSerializer As XmlSerializer

        Private Shared ReadOnly Property Serializer() As XmlSerializer
            Get
                If (sSerializer Is Nothing) Then
                    sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(CodeGDSBNotKEreignisse))
                End If
                Return sSerializer
            End Get
        End Property

        ''' <summary>
        ''' XJustiz Codeliste GDS_BNotK_Ereignisse serialisieren.
        ''' </summary>
        ''' <returns>Serialisierte Codeliste</returns>
        Public Overridable Overloads Function Serialize() As String
            Dim reader As StreamReader = Nothing
            Dim stream As MemoryStream = Nothing
            Try
                stream = New MemoryStream
                Dim settings As XmlWriterSettings = New XmlWriterSettings
                Dim writer As XmlWriter = XmlWriter.Create(stream, settings)
                ' The output is UTF-8 with a byte order mark, which the StreamReader below
                ' removes.
                Serializer.Serialize(writer, Me)

                ' Without the rewind, ReadToEnd would return an empty string.
                stream.Seek(0, SeekOrigin.Begin)
                reader = New StreamReader(stream)
                Return reader.ReadToEnd
            Finally
                If reader IsNot Nothing Then
                    reader.Dispose()
                End If
                If stream IsNot Nothing Then
                    stream.Dispose()
                End If
            End Try
        End Function

        ''' <summary>
        ''' XJustiz Codeliste GDS_BNotK_Ereignisse deserialisieren.
        ''' </summary>
        ''' <param name="input">Serialisierte Codeliste</param>
        ''' <param name="obj">Deserialisierte Codeliste</param>
        ''' <param name="exception">File exception if error occurs</param>
        ''' <returns>Objekt deserialisiert ja/nein</returns>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGDSBNotKEreignisse, ByRef exception As System.Exception) As Boolean
            ' On a False result, obj is always Nothing and exception holds the cause.
            exception = Nothing
            obj = Nothing
            Try
                obj = CodeGDSBNotKEreignisse.Deserialize(input)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function

        ''' <summary>
        ''' XJustiz Codeliste GDS_BNotK_Ereignisse deserialisieren.
        ''' </summary>
        ''' <param name="input">Serialisierte Codeliste</param>
        ''' <param name="obj">Deserialisierte Codeliste</param>
        ''' <returns>Objekt deserialisiert ja/nein</returns>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGDSBNotKEreignisse) As Boolean
            Dim exception As Exception = Nothing
            Return Deserialize(input, obj, exception)
        End Function

        ''' <summary>
        ''' XJustiz Codeliste GDS_BNotK_Ereignisse deserialisieren.
        ''' </summary>
        ''' <param name="input">Serialisierte Codeliste</param>
        ''' <returns>Deserialisierte Codeliste</returns>
        Public Shared Function Deserialize(ByVal input As String) As CodeGDSBNotKEreignisse
            Dim stringReader As StringReader = Nothing
            Try
                stringReader = New StringReader(input)
                ' Only XML matching Code.GDS.BNotK.Ereignisse in the xjustiz namespace is
                ' accepted; anything else throws InvalidOperationException.
                Return CType(CodeGDSBNotKEreignisse.Serializer.Deserialize(XmlReader.Create(stringReader)), CodeGDSBNotKEreignisse)
            Finally
                If stringReader IsNot Nothing Then
                    stringReader.Dispose()
                End If
            End Try
        End Function

        ''' <summary>
        ''' XJustiz Codeliste GDS_BNotK_Ereignisse deserialisieren
        ''' </summary>
        ''' <param name="s">Stream</param>
        ''' <returns>Deserialisierte Codeliste</returns>
        Public Shared Function Deserialize(ByVal s As Stream) As CodeGDSBNotKEreignisse
            Return CType(CodeGDSBNotKEreignisse.Serializer.Deserialize(s), CodeGDSBNotKEreignisse)
        End Function

        ''' <summary>
        ''' XJustiz Codeliste GDS_BNotK_Ereignisse serialisieren und speichern Datei.
        ''' </summary>
        ''' <param name="fileName">Dateiname</param>
        ''' <param name="exception">File exception if error occurs</param>
        ''' <returns>Datei speichern ja/nein</returns>
        Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            Try
                ' Calls the overridable overload, so a derived override is honoured.
                SaveToFile(fileName)
                Return True
            Catch e As Exception
                exception = e
                Return False
            End Try
        End Function

        ''' <summary>
        ''' XJustiz Codeliste GDS_BNotK_Ereignisse serialisieren und speichern Datei.
        ''' </summary>
        ''' <param name="fileName">Dateiname</param>
        Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
            Dim streamWriter As StreamWriter = Nothing
            Try
                ' Serialization happens before the file is created, so a failure leaves an
                ' existing file as it was.
                Dim xmlString As String = Serialize()
                Dim xmlFile As FileInfo = New FileInfo(fileName)
                streamWriter = xmlFile.CreateText
                streamWriter.WriteLine(xmlString)
                streamWriter.Close()
            Finally
                If streamWriter IsNot Nothing Then
                    streamWriter.Dispose()
                End If
            End Try
        End Sub

        ''' <summary>
        ''' XJustiz Codeliste GDS_BNotK_Ereignisse deserialisieren und laden aus Datei.
        ''' </summary>
        ''' <param name="fileName">Dateiname</param>
        ''' <param name="obj">Codeliste</param>
        ''' <param name="exception">File exception if error occurs</param>
        ''' <returns>Objekt deserialisieren und laden ja/nein</returns>
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSBNotKEreignisse, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = CodeGDSBNotKEreignisse.LoadFromFile(fileName)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function

        ''' <summary>
        ''' XJustiz Codeliste GDS_BNotK_Ereignisse deserialisieren und laden aus Datei.
        ''' </summary>
        ''' <param name="fileName">Dateiname</param>
        ''' <param name="obj">Codeliste</param>
        ''' <returns>Objekt deserialisieren und laden ja/nein</returns>
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSBNotKEreignisse) As Boolean
            Dim exception As Exception = Nothing
            Return LoadFromFile(fileName, obj, exception)
        End Function

        ''' <summary>
        ''' XJustiz Codeliste GDS_BNotK_Ereignisse deserialisieren und laden aus Datei.
        ''' </summary>
        ''' <param name="fileName">Dateiname</param>
        ''' <returns>Deserialisierte Codeliste</returns>
        Public Shared Function LoadFromFile(ByVal fileName As String) As CodeGDSBNotKEreignisse
            Dim fileStream As FileStream = Nothing
            Dim streamReader As StreamReader = Nothing
            Try
                ' Throws FileNotFoundException when the path does not exist.
                fileStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                streamReader = New StreamReader(fileStream)
                Dim xmlString As String = streamReader.ReadToEnd
                ' Closing before Deserialize releases the file handle before parsing.
                streamReader.Close()
                fileStream.Close()

                Return CodeGDSBNotKEreignisse.Deserialize(xmlString)
            Finally
                If fileStream IsNot Nothing Then
                    fileStream.Dispose()
                End If
                If streamReader IsNot Nothing Then
                    streamReader.Dispose()
                End If
            End Try
        End Function

    End Class

    ''' <summary>
    ''' XJustiz Codeliste GDS_BNotK_Bereiche
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"), _
    System.SerializableAttribute(), _
    System.Diagnostics.DebuggerStepThroughAttribute(), _
    System.ComponentModel.DesignerCategoryAttribute("code"), _
    XmlType("Code.GDS.BNotK.Bereiche", _
   Namespace:="http://www.xjustiz.de")>
    Public Class CodeGDSBNotKBereiche
        Inherits Code

        ''' <summary>
        ''' Shared serializer for Code.GDS.BNotK.Bereiche. Like GDS_BNotK_Ereignisse, this class
        ''' sets no listURI or listVersionID of its own.
        ''' </summary>
        Private Shared sSerializer As XmlSerializer

        Private Shared ReadOnly Property Serializer() As XmlSerializer
            Get
                If (sSerializer Is Nothing) Then
                    sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(CodeGDSBNotKBereiche))
                End If
                Return sSerializer
            End Get
        End Property

        ''' <summary>
        ''' XJustiz Codeliste GDS_BNotK_Bereiche serialisieren.
        ''' </summary>
        ''' <returns>Serialisierte Codeliste</returns>
        Public Overridable Overloads Function Serialize() As String
            Dim reader As StreamReader = Nothing
            Dim stream As MemoryStream = Nothing
            Try
                stream = New MemoryStream
                Dim settings As XmlWriterSettings = New XmlWriterSettings
                Dim writer As XmlWriter = XmlWriter.Create(stream, settings)
                ' The writer emits UTF-8 with a byte order mark, which the StreamReader strips.
                Serializer.Serialize(writer, Me)

                ' Required rewind; otherwise the result is an empty string.
                stream.Seek(0, SeekOrigin.Begin)
                reader = New StreamReader(stream)
                Return reader.ReadToEnd
            Finally
                If reader IsNot Nothing Then
                    reader.Dispose()
                End If
                If stream IsNot Nothing Then
                    stream.Dispose()
                End If
            End Try
        End Function

        ''' <summary>
        ''' XJustiz Codeliste GDS_BNotK_Bereiche deserialisieren.
        ''' </summary>
        ''' <param name="input">Serialisierte Codeliste</param>
        ''' <param name="obj">Deserialisierte Codeliste</param>
        ''' <param name="exception">File exception if error occurs</param>
        ''' <returns>Objekt deserialisiert ja/nein</returns>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGDSBNotKBereiche, ByRef exception As System.Exception) As Boolean
            ' Cleared outputs make a False result unambiguous: obj is Nothing.
            exception = Nothing
            obj = Nothing
            Try
                obj = CodeGDSBNotKBereiche.Deserialize(input)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function

        ''' <summary>
        ''' XJustiz Codeliste GDS_BNotK_Bereiche deserialisieren.
        ''' </summary>
        ''' <param name="input">Serialisierte Codeliste</param>
        ''' <param name="obj">Deserialisierte Codeliste</param>
        ''' <returns>Objekt deserialisiert ja/nein</returns>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGDSBNotKBereiche) As Boolean
            Dim exception As Exception = Nothing
            Return Deserialize(input, obj, exception)
        End Function

        ''' <summary>
        ''' XJustiz Codeliste GDS_BNotK_Bereiche deserialisieren.
        ''' </summary>
        ''' <param name="input">Serialisierte Codeliste</param>
        ''' <returns>Deserialisierte Codeliste</returns>
        Public Shared Function Deserialize(ByVal input As String) As CodeGDSBNotKBereiche
            Dim stringReader As StringReader = Nothing
            Try
                stringReader = New StringReader(input)
                ' XML for any other code-list type is rejected here with
                ' InvalidOperationException.
                Return CType(CodeGDSBNotKBereiche.Serializer.Deserialize(XmlReader.Create(stringReader)), CodeGDSBNotKBereiche)
            Finally
                If stringReader IsNot Nothing Then
                    stringReader.Dispose()
                End If
            End Try
        End Function

        ''' <summary>
        ''' XJustiz Codeliste GDS_BNotK_Bereiche deserialisieren
        ''' </summary>
        ''' <param name="s">Stream</param>
        ''' <returns>Deserialisierte Codeliste</returns>
        Public Shared Function Deserialize(ByVal s As Stream) As CodeGDSBNotKBereiche
            Return CType(CodeGDSBNotKBereiche.Serializer.Deserialize(s), CodeGDSBNotKBereiche)
        End Function

        ''' <summary>
        ''' XJustiz Codeliste GDS_BNotK_Bereiche serialisieren und speichern Datei.
        ''' </summary>
        ''' <param name="fileName">Dateiname</param>
        ''' <param name="exception">File exception if error occurs</param>
        ''' <returns>Datei speichern ja/nein</returns>
        Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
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
        ''' XJustiz Codeliste GDS_BNotK_Bereiche serialisieren und speichern Datei.
        ''' </summary>
        ''' <param name="fileName">Dateiname</param>
        Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
            Dim streamWriter As StreamWriter = Nothing
            Try
                ' The XML is built first, so a failing serialization leaves the file alone.
                Dim xmlString As String = Serialize()
                Dim xmlFile As FileInfo = New FileInfo(fileName)
                ' Replaces any existing file at this path.
                streamWriter = xmlFile.CreateText
                streamWriter.WriteLine(xmlString)
                streamWriter.Close()
            Finally
                If streamWriter IsNot Nothing Then
                    streamWriter.Dispose()
                End If
            End Try
        End Sub

        ''' <summary>
        ''' XJustiz Codeliste GDS_BNotK_Bereiche deserialisieren und laden aus Datei.
        ''' </summary>
        ''' <param name="fileName">Dateiname</param>
        ''' <param name="obj">Codeliste</param>
        ''' <param name="exception">File exception if error occurs</param>
        ''' <returns>Objekt deserialisieren und laden ja/nein</returns>
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSBNotKBereiche, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = CodeGDSBNotKBereiche.LoadFromFile(fileName)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function

        ''' <summary>
        ''' XJustiz Codeliste GDS_BNotK_Bereiche deserialisieren und laden aus Datei.
        ''' </summary>
        ''' <param name="fileName">Dateiname</param>
        ''' <param name="obj">Codeliste</param>
        ''' <returns>Objekt deserialisieren und laden ja/nein</returns>
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSBNotKBereiche) As Boolean
            Dim exception As Exception = Nothing
            Return LoadFromFile(fileName, obj, exception)
        End Function

        ''' <summary>
        ''' XJustiz Codeliste GDS_BNotK_Bereiche deserialisieren und laden aus Datei.
        ''' </summary>
        ''' <param name="fileName">Dateiname</param>
        ''' <returns>Deserialisierte Codeliste</returns>
        Public Shared Function LoadFromFile(ByVal fileName As String) As CodeGDSBNotKBereiche
            Dim fileStream As FileStream = Nothing
            Dim streamReader As StreamReader = Nothing
            Try
                ' A missing file throws FileNotFoundException here.
                fileStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                streamReader = New StreamReader(fileStream)
                Dim xmlString As String = streamReader.ReadToEnd
                ' The handle is released before parsing begins.
                streamReader.Close()
                fileStream.Close()

                Return CodeGDSBNotKBereiche.Deserialize(xmlString)
            Finally
                If fileStream IsNot Nothing Then
                    fileStream.Dispose()
                End If
                If streamReader IsNot Nothing Then
                    streamReader.Dispose()
                End If
            End Try
        End Function

    End Class

    ''' <summary>
    ''' XJustiz Codeliste GDS_Registerzeichen
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3752.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     XmlType("Code.GDS.Registerzeichen", _
    Namespace:="http://www.xjustiz.de")>
    Partial Public Class CodeGDSRegisterzeichen
        Inherits Code

        ''' <summary>
        ''' Lazily built serializer for Code.GDS.Registerzeichen, shared by all instances of this
        ''' type.
        ''' </summary>
        Private Shared sSerializer As XmlSerializer

        Private Shared ReadOnly Property Serializer() As XmlSerializer
            Get
                If (sSerializer Is Nothing) Then
                    sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(CodeGDSRegisterzeichen))
                End If
                Return sSerializer
            End Get
        End Property

        ''' <summary>
        ''' XJustiz Codeliste GDS_Registerzeichen serialisieren.
        ''' </summary>
        ''' <returns>Serialisierte Codeliste</returns>
        Public Overridable Overloads Function Serialize() As String
            Dim reader As StreamReader = Nothing
            Dim stream As MemoryStream = Nothing
            Try
                stream = New MemoryStream
                Dim settings As XmlWriterSettings = New XmlWriterSettings
                ' UTF-8 with a byte order mark by default; the reader below drops the mark.
                Dim writer As XmlWriter = XmlWriter.Create(stream, settings)
                Serializer.Serialize(writer, Me)

                ' The rewind is needed, or ReadToEnd returns nothing.
                stream.Seek(0, SeekOrigin.Begin)
                reader = New StreamReader(stream)
                Return reader.ReadToEnd
            Finally
                If reader IsNot Nothing Then
                    reader.Dispose()
                End If
                If stream IsNot Nothing Then
                    stream.Dispose()
                End If
            End Try
        End Function

        ''' <summary>
        ''' XJustiz Codeliste GDS_Registerzeichen deserialisieren.
        ''' </summary>
        ''' <param name="input">Serialisierte Codeliste</param>
        ''' <param name="obj">Deserialisierte Codeliste</param>
        ''' <param name="exception">File exception if error occurs</param>
        ''' <returns>Objekt deserialisiert ja/nein</returns>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGDSRegisterzeichen, ByRef exception As System.Exception) As Boolean
            ' Resetting guarantees obj is Nothing on every False result.
            exception = Nothing
            obj = Nothing
            Try
                obj = CodeGDSRegisterzeichen.Deserialize(input)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function

        ''' <summary>
        ''' XJustiz Codeliste GDS_Registerzeichen deserialisieren.
        ''' </summary>
        ''' <param name="input">Serialisierte Codeliste</param>
        ''' <param name="obj">Deserialisierte Codeliste</param>
        ''' <returns>Objekt deserialisiert ja/nein</returns>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGDSRegisterzeichen) As Boolean
            Dim exception As Exception = Nothing
            Return Deserialize(input, obj, exception)
        End Function

        ''' <summary>
        ''' XJustiz Codeliste GDS_Registerzeichen deserialisieren.
        ''' </summary>
        ''' <param name="input">Serialisierte Codeliste</param>
        ''' <returns>Deserialisierte Codeliste</returns>
        Public Shared Function Deserialize(ByVal input As String) As CodeGDSRegisterzeichen
            Dim stringReader As StringReader = Nothing
            Try
                stringReader = New StringReader(input)
                ' A root element other than Code.GDS.Registerzeichen makes this throw
                ' InvalidOperationException.
                Return CType(CodeGDSRegisterzeichen.Serializer.Deserialize(XmlReader.Create(stringReader)), CodeGDSRegisterzeichen)
            Finally
                If stringReader IsNot Nothing Then
                    stringReader.Dispose()
                End If
            End Try
        End Function

        ''' <summary>
        ''' XJustiz Codeliste GDS_Registerzeichen deserialisieren
        ''' </summary>
        ''' <param name="s">Stream</param>
        ''' <returns>Deserialisierte Codeliste</returns>
        Public Shared Function Deserialize(ByVal s As Stream) As CodeGDSRegisterzeichen
            Return CType(CodeGDSRegisterzeichen.Serializer.Deserialize(s), CodeGDSRegisterzeichen)
        End Function

        ''' <summary>
        ''' XJustiz Codeliste GDS_Registerzeichen serialisieren und speichern Datei.
        ''' </summary>
        ''' <param name="fileName">Dateiname</param>
        ''' <param name="exception">File exception if error occurs</param>
        ''' <returns>Datei speichern ja/nein</returns>
        Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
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
        ''' XJustiz Codeliste GDS_Registerzeichen serialisieren und speichern Datei.
        ''' </summary>
        ''' <param name="fileName">Dateiname</param>
        Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
            Dim streamWriter As StreamWriter = Nothing
            Try
                ' Serialized before the file is opened, so a failure never truncates an existing
                ' file.
                Dim xmlString As String = Serialize()
                Dim xmlFile As FileInfo = New FileInfo(fileName)
                ' Overwrites an existing file, writing UTF-8 without a byte order mark.
                streamWriter = xmlFile.CreateText
                streamWriter.WriteLine(xmlString)
                streamWriter.Close()
            Finally
                If streamWriter IsNot Nothing Then
                    streamWriter.Dispose()
                End If
            End Try
        End Sub

        ''' <summary>
        ''' XJustiz Codeliste GDS_Registerzeichen deserialisieren und laden aus Datei.
        ''' </summary>
        ''' <param name="fileName">Dateiname</param>
        ''' <param name="obj">Codeliste</param>
        ''' <param name="exception">File exception if error occurs</param>
        ''' <returns>Objekt deserialisieren und laden ja/nein</returns>
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSRegisterzeichen, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            obj = Nothing
            Try
                obj = CodeGDSRegisterzeichen.LoadFromFile(fileName)
                Return True
            Catch ex As Exception
                exception = ex
                Return False
            End Try
        End Function

        ''' <summary>
        ''' XJustiz Codeliste GDS_Registerzeichen deserialisieren und laden aus Datei.
        ''' </summary>
        ''' <param name="fileName">Dateiname</param>
        ''' <param name="obj">Codeliste</param>
        ''' <returns>Objekt deserialisieren und laden ja/nein</returns>
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSRegisterzeichen) As Boolean
            Dim exception As Exception = Nothing
            Return LoadFromFile(fileName, obj, exception)
        End Function

        ''' <summary>
        ''' XJustiz Codeliste GDS_Registerzeichen deserialisieren und laden aus Datei.
        ''' </summary>
        ''' <param name="fileName">Dateiname</param>
        ''' <returns>Deserialisierte Codeliste</returns>
        Public Shared Function LoadFromFile(ByVal fileName As String) As CodeGDSRegisterzeichen
            Dim fileStream As FileStream = Nothing
            Dim streamReader As StreamReader = Nothing
            Try
                ' A missing path throws FileNotFoundException, which the three-argument overload
                ' captures.
                fileStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                streamReader = New StreamReader(fileStream)
                Dim xmlString As String = streamReader.ReadToEnd
                ' The file is closed before parsing starts.
                streamReader.Close()
                fileStream.Close()

                Return CodeGDSRegisterzeichen.Deserialize(xmlString)
            Finally
                If fileStream IsNot Nothing Then
                    fileStream.Dispose()
                End If
                If streamReader IsNot Nothing Then
                    streamReader.Dispose()
                End If
            End Try
        End Function

        Public Sub New()
            MyBase.New()
            ' Default list URI; XmlSerializer runs this constructor first, so input that omits the
            ' value keeps it.
            Me.listURI = "urn:xoev-de:xjustiz:codeliste:gds.registerzeichen"
            ' Default version 2.1, the same as GVZ_Buchungsart.
            Me.listVersionID = "2.1"
        End Sub
    End Class

End Namespace
