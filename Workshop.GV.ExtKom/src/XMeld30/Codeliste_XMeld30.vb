Option Strict On
Option Explicit On

Imports System
Imports System.IO
Imports System.Text
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports System.Xml

Namespace XMeld30
''' HINWEIS: Die für die Definition der Schnittstelle erzeugten Codeabschnitte dürfen nicht geändert werden

''' <remarks/>
<Serializable(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.osci.de/xinneres/postanschrift/4")> _
Public Class PostalischeInlandsanschrift

    '''<remarks/>
    <XmlElementAttribute("gebaeude", GetType(PostalischeInlandsanschriftGebaeudeanschrift), Form:=Xml.Schema.XmlSchemaForm.Unqualified), _
     XmlElementAttribute("postfach", GetType(PostalischeInlandsanschriftPostfachanschrift), Form:=Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property Item() As Object
        Get
            Return Me.mitem
        End Get
        Set(value As Object)
            Me.mitem = value
        End Set
    End Property
    ''' <summary>
    ''' Holds either a PostalischeInlandsanschriftGebaeudeanschrift, written as element gebaeude, or
    ''' a PostalischeInlandsanschriftPostfachanschrift, written as element postfach. The serializer
    ''' picks the element name from the runtime type. Any other type makes Serialize throw
    ''' InvalidOperationException. Nothing writes neither element.
    ''' </summary>
    Private mitem As Object

#Region "Serialize/Deserialize"
    ''' <summary>
    ''' Serializes current PostalischeInlandsanschrift object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize(encoding As System.Text.Encoding) As String

        Dim mstream As MemoryStream = Nothing
        Dim mstreamReader As StreamReader = Nothing

        Try

            mstream = New MemoryStream()

            Dim xmlWriterSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
            ' The XML declaration at the top of the output names this encoding, and the bytes are
            ' produced in it. The same encoding decodes them again further down, so the two must
            ' stay identical.
            xmlWriterSettings.Encoding = encoding

            Dim xmlWriter As XmlWriter = XmlWriter.Create(mstream, xmlWriterSettings)

            ' Serialize current PostalischeInlandsanschrift object into the xmlWriter object
            Serializer.Serialize(xmlWriter, Me)

            ' The XmlWriter leaves the stream positioned after the last byte it wrote. Without
            ' rewinding, ReadToEnd would start at the end and return an empty string.
            mstream.Seek(0, SeekOrigin.Begin)

            ' The reader decodes with the writer's encoding and skips the byte order mark that
            ' UTF-8 output begins with. The returned string therefore starts with the XML
            ' declaration.
            mstreamReader = New StreamReader(mstream, encoding)
            ' Return the XML string value…
            Return mstreamReader.ReadToEnd()

        Finally

            If (mstreamReader IsNot Nothing) Then

                mstreamReader.Dispose()

            End If
            If (mstream IsNot Nothing) Then

                mstream.Dispose()

            End If

        End Try

    End Function

    Private Shared sSerializer As XmlSerializer
    Private Shared ReadOnly Property Serializer() As XmlSerializer
        Get
            If sSerializer Is Nothing Then
                ' The serializer is built once on first use and then shared by every instance of
                ' this class, because building one is costly. Each class keeps its own cache,
                ' since a serializer is bound to a single type.
                sSerializer = (New XmlSerializerFactory).CreateSerializer(GetType(PostalischeInlandsanschrift))
            End If
            Return sSerializer
        End Get
    End Property

    Public Overridable Function Serialize() As String

        ' Without an argument the output is UTF-8.
        Return Serialize(System.Text.Encoding.UTF8)

    End Function

    '''<summary>
    ''' Serializes current PostalischeInlandsanschrift object into a file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(fileName As String, encoding As System.Text.Encoding, ByRef exception As Exception) As Boolean

        ' Cleared first so a successful call never leaves an exception from an earlier call in the
        ' caller's variable.
        exception = Nothing

        Try

            SaveToFile(fileName, encoding)
            Return True

        Catch ex As Exception

            ' Every failure, from serializing or from file access, becomes False with the
            ' exception handed back instead of thrown.
            exception = ex
            Return False

        End Try

    End Function

    '''<summary>
    ''' Serializes current PostalischeInlandsanschrift object into a file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean

        Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)

    End Function

    '''<summary>
    ''' Serializes current PostalischeInlandsanschrift object into a file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    Public Overridable Sub SaveToFile(fileName As String)

        ' Writes UTF-8, which is also what the parameterless LoadFromFile assumes.
        SaveToFile(fileName, System.Text.Encoding.UTF8)

    End Sub

    Public Overridable Sub SaveToFile(fileName As String, encoding As System.Text.Encoding)

        Dim streamWriter As StreamWriter = Nothing

        Try

            Dim xmlString As String = Serialize(encoding)
            ' False overwrites an existing file instead of appending. The string is encoded a
            ' second time here, so the file's bytes follow this encoding. With UTF-8 the file
            ' starts with a byte order mark.
            streamWriter = New StreamWriter(fileName, False, encoding)
            ' WriteLine adds a line break after the closing tag. XML parsers ignore trailing
            ' whitespace, so loading the file back still works.
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()

        Finally

            If (streamWriter IsNot Nothing) Then
                ' This covers a failure in WriteLine. If Serialize throws, no file is opened or
                ' created. Disposing after a successful Close has no further effect.
                streamWriter.Dispose()
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Deserializes workflow markup into an PostalischeInlandsanschrift object
    ''' </summary>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output PostalischeInlandsanschrift object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(input As String, ByRef obj As PostalischeInlandsanschrift, ByRef exception As Exception) As Boolean
        exception = Nothing
        ' Reset first so a failed call hands back Nothing rather than whatever object the caller
        ' passed in.
        obj = Nothing

        Try

            obj = Deserialize(input)
            Return True

        Catch ex As Exception

            ' Any exception, including one for Nothing as input, becomes False instead of
            ' propagating.
            exception = ex
            Return False

        End Try

    End Function

    ''' <summary>
    ''' The exception is discarded, and only the Boolean shows that parsing failed.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As PostalischeInlandsanschrift) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(input As String) As PostalischeInlandsanschrift
        Dim stringReader As StringReader = Nothing
        Try
            stringReader = New StringReader(input)
            Dim xmlObject As XmlSerializer = Serializer
            ' The XML is parsed from a string, so the encoding named in its declaration plays no
            ' part here. Nothing as input throws ArgumentNullException from StringReader. Empty,
            ' malformed or non-matching XML throws InvalidOperationException from the serializer.
            Return CType(xmlObject.Deserialize(XmlReader.Create(stringReader)), PostalischeInlandsanschrift)

        Finally

            If (stringReader IsNot Nothing) Then

                stringReader.Dispose()

            End If

        End Try
    End Function

    ''' <summary>
    ''' The stream is read from its current position and left open, so the caller owns it. The
    ''' encoding comes from the stream's byte order mark or XML declaration, not from a parameter.
    ''' </summary>
    Public Shared Function Deserialize(s As IO.Stream) As PostalischeInlandsanschrift

        Return CType(Serializer.Deserialize(s), PostalischeInlandsanschrift)

    End Function

    ''' <summary>
    ''' Deserializes xml markup from file into an PostalischeInlandsanschrift object
    ''' </summary>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="encoding">The encoding to use</param>
    ''' <param name="obj">Output PostalischeInlandsanschrift object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(fileName As String, encoding As System.Text.Encoding, ByRef obj As PostalischeInlandsanschrift, ByRef exception As Exception) As Boolean
        exception = Nothing
        ' Reset first so a missing file or bad XML yields Nothing, not the caller's earlier
        ' object.
        obj = Nothing
        Try
            obj = LoadFromFile(fileName, encoding)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As PostalischeInlandsanschrift, ByRef exception As Exception) As Boolean
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
    End Function

    ''' <summary>
    ''' The exception is discarded, and only the Boolean and a Nothing object show failure.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As PostalischeInlandsanschrift) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(fileName As String) As PostalischeInlandsanschrift
        ' Without an encoding the file is read as UTF-8 unless its byte order mark says otherwise.
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
    End Function

    Public Shared Function LoadFromFile(fileName As String, encoding As System.Text.Encoding) As PostalischeInlandsanschrift
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' FileMode.Open throws FileNotFoundException when the file is missing. Read-only
            ' access lets read-only files open.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            ' The given encoding is only a fallback. A byte order mark at the start of the file
            ' takes precedence over it.
            sr = New StreamReader(file, encoding)
            Dim xmlString As String = sr.ReadToEnd()
            ' Reader and file are closed before parsing, so the file is released during
            ' Deserialize. The Finally block disposes them again on a read failure, and a second
            ' Dispose is harmless.
            sr.Close()
            file.Close()

            ' The whole file is held in memory as one string and parsed from it. A parse failure
            ' throws from here after the file is already closed.
            Return Deserialize(xmlString)

        Finally
            If (file IsNot Nothing) Then
                file.Dispose()
            End If

            If (sr IsNot Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

#End Region

End Class

''' <remarks/>
<Serializable(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.osci.de/xinneres/kommunikation/4")> _
Public Class Kommunikation

    '''<remarks/>    
    <XmlElementAttribute(Form:=Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property kanal() As CodeErreichbarkeit
        Get
            Return Me.mkanal
        End Get
        Set(value As CodeErreichbarkeit)
            Me.mkanal = value
        End Set
    End Property
    ''' <summary>
    ''' Starts as an empty instance, so a kanal element is written even if it is never set. Reading
    ''' XML without kanal leaves this empty instance in place rather than Nothing.
    ''' </summary>
    Private mkanal As CodeErreichbarkeit = New CodeErreichbarkeit

    '''<remarks/>
    <XmlElementAttribute(Form:=Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property kennung() As String
        Get
            Return Me.mkennung
        End Get
        Set(value As String)
            Me.mkennung = value
        End Set
    End Property
    ''' <summary>
    ''' While this is Nothing, no kennung element is written.
    ''' </summary>
    Private mkennung As String

    '''<remarks/>
    <XmlElementAttribute(Form:=Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property zusatz() As String
        Get
            Return Me.mzusatz
        End Get
        Set(value As String)
            Me.mzusatz = value
        End Set
    End Property
    ''' <summary>
    ''' While this is Nothing, no zusatz element is written.
    ''' </summary>
    Private mzusatz As String

#Region "Serialize/Deserialize"
    ''' <summary>
    ''' Serializes current Kommunikation object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize(encoding As System.Text.Encoding) As String

        Dim mstream As MemoryStream = Nothing
        Dim mstreamReader As StreamReader = Nothing

        Try

            mstream = New MemoryStream()

            Dim xmlWriterSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
            ' The declaration names this encoding, and the bytes are decoded again with it below,
            ' so both uses must match.
            xmlWriterSettings.Encoding = encoding

            Dim xmlWriter As XmlWriter = XmlWriter.Create(mstream, xmlWriterSettings)

            ' Serialize current Kommunikation object into the xmlWriter object
            Serializer.Serialize(xmlWriter, Me)

            ' Rewind to the start, otherwise ReadToEnd sees no bytes and returns an empty string.
            mstream.Seek(0, SeekOrigin.Begin)

            mstreamReader = New StreamReader(mstream, encoding)
            ' Return the XML string value…
            Return mstreamReader.ReadToEnd()

        Finally

            If (mstreamReader IsNot Nothing) Then

                mstreamReader.Dispose()

            End If
            If (mstream IsNot Nothing) Then

                mstream.Dispose()

            End If

        End Try

    End Function

    Private Shared sSerializer As XmlSerializer
    Private Shared ReadOnly Property Serializer() As XmlSerializer
        Get
            If sSerializer Is Nothing Then
                sSerializer = (New XmlSerializerFactory).CreateSerializer(GetType(Kommunikation))
            End If
            Return sSerializer
        End Get
    End Property

    Public Overridable Function Serialize() As String

        Return Serialize(System.Text.Encoding.UTF8)

    End Function

    '''<summary>
    ''' Serializes current Kommunikation object into a file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(fileName As String, encoding As System.Text.Encoding, ByRef exception As Exception) As Boolean

        exception = Nothing

        Try

            SaveToFile(fileName, encoding)
            Return True

        Catch ex As Exception

            exception = ex
            Return False

        End Try

    End Function

    '''<summary>
    ''' Serializes current Kommunikation object into a file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean

        Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)

    End Function

    '''<summary>
    ''' Serializes current Kommunikation object into a file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    Public Overridable Sub SaveToFile(fileName As String)

        SaveToFile(fileName, System.Text.Encoding.UTF8)

    End Sub

    Public Overridable Sub SaveToFile(fileName As String, encoding As System.Text.Encoding)

        Dim streamWriter As StreamWriter = Nothing

        Try

            Dim xmlString As String = Serialize(encoding)
            streamWriter = New StreamWriter(fileName, False, encoding)
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()

        Finally

            If (streamWriter IsNot Nothing) Then
                streamWriter.Dispose()
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Deserializes workflow markup into an Kommunikation object
    ''' </summary>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output Kommunikation object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(input As String, ByRef obj As Kommunikation, ByRef exception As Exception) As Boolean
        exception = Nothing
        ' Reset first so failure yields Nothing, not the caller's earlier object.
        obj = Nothing

        Try

            obj = Deserialize(input)
            Return True

        Catch ex As Exception

            exception = ex
            Return False

        End Try

    End Function

    Public Shared Function Deserialize(input As String, ByRef obj As Kommunikation) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(input As String) As Kommunikation
        Dim stringReader As StringReader = Nothing
        Try
            stringReader = New StringReader(input)
            Dim xmlObject As XmlSerializer = Serializer
            ' Parsed from a string, so the declared encoding is not used. Nothing as input or
            ' malformed XML throws.
            Return CType(xmlObject.Deserialize(XmlReader.Create(stringReader)), Kommunikation)

        Finally

            If (stringReader IsNot Nothing) Then

                stringReader.Dispose()

            End If

        End Try
    End Function

    ''' <summary>
    ''' Reads from the current position and leaves the stream open for the caller to close.
    ''' </summary>
    Public Shared Function Deserialize(s As IO.Stream) As Kommunikation

        Return CType(Serializer.Deserialize(s), Kommunikation)

    End Function

    ''' <summary>
    ''' Deserializes xml markup from file into an Kommunikation object
    ''' </summary>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="encoding">The encoding to use</param>
    ''' <param name="obj">Output Kommunikation object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(fileName As String, encoding As System.Text.Encoding, ByRef obj As Kommunikation, ByRef exception As Exception) As Boolean
        exception = Nothing
        ' Reset first so a missing file or bad XML yields Nothing.
        obj = Nothing
        Try
            obj = LoadFromFile(fileName, encoding)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As Kommunikation, ByRef exception As Exception) As Boolean
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
    End Function

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As Kommunikation) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(fileName As String) As Kommunikation
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
    End Function

    Public Shared Function LoadFromFile(fileName As String, encoding As System.Text.Encoding) As Kommunikation
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file, encoding)
            ' The whole file is read into one string. The given encoding yields to any byte order
            ' mark in the file.
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            file.Close()

            Return Deserialize(xmlString)

        Finally
            If (file IsNot Nothing) Then
                file.Dispose()
            End If

            If (sr IsNot Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

#End Region


End Class

''' <remarks/>
<Serializable(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.Erreichbarkeit", [Namespace]:="http://www.osci.de/xinneres/kommunikation/4")> _
Public Class CodeErreichbarkeit
    Inherits Code

#Region "Serialize/Deserialize"
    ''' <summary>
    ''' Serializes current CodeErreichbarkeit object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Shadows Function Serialize(encoding As System.Text.Encoding) As String

        Dim mstream As MemoryStream = Nothing
        Dim mstreamReader As StreamReader = Nothing

        Try

            mstream = New MemoryStream()

            Dim xmlWriterSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
            ' The declaration names this encoding, and the bytes are decoded again with it below,
            ' so both uses must match.
            xmlWriterSettings.Encoding = encoding

            Dim xmlWriter As XmlWriter = XmlWriter.Create(mstream, xmlWriterSettings)

            ' Serialize current CodeErreichbarkeit object into the xmlWriter object
            Serializer.Serialize(xmlWriter, Me)

            ' Rewind to the start, otherwise ReadToEnd sees no bytes and returns an empty string.
            mstream.Seek(0, SeekOrigin.Begin)

            mstreamReader = New StreamReader(mstream, encoding)
            ' Return the XML string value…
            Return mstreamReader.ReadToEnd()

        Finally

            If (mstreamReader IsNot Nothing) Then

                mstreamReader.Dispose()

            End If
            If (mstream IsNot Nothing) Then

                mstream.Dispose()

            End If

        End Try

    End Function

    Private Shared sSerializer As XmlSerializer
    Private Shared ReadOnly Property Serializer() As XmlSerializer
        Get
            If sSerializer Is Nothing Then
                ' Bound to CodeErreichbarkeit rather than to the base Code, so an instance is
                ' written and read as this class with its own XML type name.
                sSerializer = (New XmlSerializerFactory).CreateSerializer(GetType(CodeErreichbarkeit))
            End If
            Return sSerializer
        End Get
    End Property

    Public Overridable Shadows Function Serialize() As String

        Return Serialize(System.Text.Encoding.UTF8)

    End Function

    '''<summary>
    ''' Serializes current CodeErreichbarkeit object into a file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Shadows Function SaveToFile(fileName As String, encoding As System.Text.Encoding, ByRef exception As Exception) As Boolean

        exception = Nothing

        Try

            SaveToFile(fileName, encoding)
            Return True

        Catch ex As Exception

            exception = ex
            Return False

        End Try

    End Function

    '''<summary>
    ''' Serializes current CodeErreichbarkeit object into a file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Shadows Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean

        Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)

    End Function

    '''<summary>
    ''' Serializes current CodeErreichbarkeit object into a file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    Public Overridable Shadows Sub SaveToFile(fileName As String)

        SaveToFile(fileName, System.Text.Encoding.UTF8)

    End Sub

    Public Overridable Shadows Sub SaveToFile(fileName As String, encoding As System.Text.Encoding)

        Dim streamWriter As StreamWriter = Nothing

        Try

            Dim xmlString As String = Serialize(encoding)
            streamWriter = New StreamWriter(fileName, False, encoding)
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()

        Finally

            If (streamWriter IsNot Nothing) Then
                streamWriter.Dispose()
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Deserializes workflow markup into an CodeErreichbarkeit object
    ''' </summary>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output CodeErreichbarkeit object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(input As String, ByRef obj As CodeErreichbarkeit, ByRef exception As Exception) As Boolean
        exception = Nothing
        ' Reset first so failure yields Nothing, not the caller's earlier object.
        obj = Nothing

        Try

            obj = Deserialize(input)
            Return True

        Catch ex As Exception

            exception = ex
            Return False

        End Try

    End Function

    Public Shared Function Deserialize(input As String, ByRef obj As CodeErreichbarkeit) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(input As String) As CodeErreichbarkeit
        Dim stringReader As StringReader = Nothing
        Try
            stringReader = New StringReader(input)
            Dim xmlObject As XmlSerializer = Serializer
            ' Parsed from a string, so the declared encoding is not used. Nothing as input or
            ' malformed XML throws.
            Return CType(xmlObject.Deserialize(XmlReader.Create(stringReader)), CodeErreichbarkeit)

        Finally

            If (stringReader IsNot Nothing) Then

                stringReader.Dispose()

            End If

        End Try
    End Function

    ''' <summary>
    ''' Reads from the current position and leaves the stream open for the caller to close.
    ''' </summary>
    Public Shared Function Deserialize(s As IO.Stream) As CodeErreichbarkeit

        Return CType(Serializer.Deserialize(s), CodeErreichbarkeit)

    End Function

    ''' <summary>
    ''' Deserializes xml markup from file into an CodeErreichbarkeit object
    ''' </summary>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="encoding">The encoding to use</param>
    ''' <param name="obj">Output CodeErreichbarkeit object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(fileName As String, encoding As System.Text.Encoding, ByRef obj As CodeErreichbarkeit, ByRef exception As Exception) As Boolean
        exception = Nothing
        ' Reset first so a missing file or bad XML yields Nothing.
        obj = Nothing
        Try
            obj = LoadFromFile(fileName, encoding)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeErreichbarkeit, ByRef exception As Exception) As Boolean
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
    End Function

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeErreichbarkeit) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(fileName As String) As CodeErreichbarkeit
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
    End Function

    Public Shared Function LoadFromFile(fileName As String, encoding As System.Text.Encoding) As CodeErreichbarkeit
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file, encoding)
            ' The whole file is read into one string. The given encoding yields to any byte order
            ' mark in the file.
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            file.Close()

            Return Deserialize(xmlString)

        Finally
            If (file IsNot Nothing) Then
                file.Dispose()
            End If

            If (sr IsNot Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

#End Region

End Class

''' <remarks/>
<Serializable(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.osci.de/xinneres/behoerde/5")> _
Public Class Behoerdenkennung

    '''<remarks/>    
    <XmlElementAttribute(Form:=Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property praefix() As CodePraefix
        Get
            Return Me.mpraefix
        End Get
        Set(value As CodePraefix)
            Me.mpraefix = value
        End Set
    End Property
    ''' <summary>
    ''' Starts as an empty instance, so praefix is always written. Reading XML that lacks it keeps
    ''' this instance rather than Nothing.
    ''' </summary>
    Private mpraefix As CodePraefix = New CodePraefix

    '''<remarks/>    
    <XmlElementAttribute(Form:=Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property kennung() As CodeBehoerdenkennung
        Get
            Return Me.mkennung
        End Get
        Set(value As CodeBehoerdenkennung)
            Me.mkennung = value
        End Set
    End Property
    ''' <summary>
    ''' Starts as an empty instance, so kennung is always written. Reading XML that lacks it keeps
    ''' this instance rather than Nothing.
    ''' </summary>
    Private mkennung As CodeBehoerdenkennung = New CodeBehoerdenkennung


#Region "Serialize/Deserialize"
    ''' <summary>
    ''' Serializes current Behoerdenkennung object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize(encoding As System.Text.Encoding) As String

        Dim mstream As MemoryStream = Nothing
        Dim mstreamReader As StreamReader = Nothing

        Try

            mstream = New MemoryStream()

            Dim xmlWriterSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
            ' The declaration names this encoding, and the bytes are decoded again with it below,
            ' so both uses must match.
            xmlWriterSettings.Encoding = encoding

            Dim xmlWriter As XmlWriter = XmlWriter.Create(mstream, xmlWriterSettings)

            ' Serialize current Behoerdenkennung object into the xmlWriter object
            Serializer.Serialize(xmlWriter, Me)

            ' Rewind to the start, otherwise ReadToEnd sees no bytes and returns an empty string.
            mstream.Seek(0, SeekOrigin.Begin)

            mstreamReader = New StreamReader(mstream, encoding)
            ' Return the XML string value…
            Return mstreamReader.ReadToEnd()

        Finally

            If (mstreamReader IsNot Nothing) Then

                mstreamReader.Dispose()

            End If
            If (mstream IsNot Nothing) Then

                mstream.Dispose()

            End If

        End Try

    End Function

    Private Shared sSerializer As XmlSerializer
    Private Shared ReadOnly Property Serializer() As XmlSerializer
        Get
            If sSerializer Is Nothing Then
                sSerializer = (New XmlSerializerFactory).CreateSerializer(GetType(Behoerdenkennung))
            End If
            Return sSerializer
        End Get
    End Property

    Public Overridable Function Serialize() As String

        Return Serialize(System.Text.Encoding.UTF8)

    End Function

    '''<summary>
    ''' Serializes current Behoerdenkennung object into a file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(fileName As String, encoding As System.Text.Encoding, ByRef exception As Exception) As Boolean

        exception = Nothing

        Try

            SaveToFile(fileName, encoding)
            Return True

        Catch ex As Exception

            exception = ex
            Return False

        End Try

    End Function

    '''<summary>
    ''' Serializes current Behoerdenkennung object into a file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean

        Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)

    End Function

    '''<summary>
    ''' Serializes current Behoerdenkennung object into a file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    Public Overridable Sub SaveToFile(fileName As String)

        SaveToFile(fileName, System.Text.Encoding.UTF8)

    End Sub

    Public Overridable Sub SaveToFile(fileName As String, encoding As System.Text.Encoding)

        Dim streamWriter As StreamWriter = Nothing

        Try

            Dim xmlString As String = Serialize(encoding)
            streamWriter = New StreamWriter(fileName, False, encoding)
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()

        Finally

            If (streamWriter IsNot Nothing) Then
                streamWriter.Dispose()
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Deserializes workflow markup into an Behoerdenkennung object
    ''' </summary>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output Behoerdenkennung object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(input As String, ByRef obj As Behoerdenkennung, ByRef exception As Exception) As Boolean
        exception = Nothing
        ' Reset first so failure yields Nothing, not the caller's earlier object.
        obj = Nothing

        Try

            obj = Deserialize(input)
            Return True

        Catch ex As Exception

            exception = ex
            Return False

        End Try

    End Function

    Public Shared Function Deserialize(input As String, ByRef obj As Behoerdenkennung) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(input As String) As Behoerdenkennung
        Dim stringReader As StringReader = Nothing
        Try
            stringReader = New StringReader(input)
            Dim xmlObject As XmlSerializer = Serializer
            ' Parsed from a string, so the declared encoding is not used. Nothing as input or
            ' malformed XML throws.
            Return CType(xmlObject.Deserialize(XmlReader.Create(stringReader)), Behoerdenkennung)

        Finally

            If (stringReader IsNot Nothing) Then

                stringReader.Dispose()

            End If

        End Try
    End Function

    ''' <summary>
    ''' Reads from the current position and leaves the stream open for the caller to close.
    ''' </summary>
    Public Shared Function Deserialize(s As IO.Stream) As Behoerdenkennung

        Return CType(Serializer.Deserialize(s), Behoerdenkennung)

    End Function

    ''' <summary>
    ''' Deserializes xml markup from file into an Behoerdenkennung object
    ''' </summary>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="encoding">The encoding to use</param>
    ''' <param name="obj">Output Behoerdenkennung object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(fileName As String, encoding As System.Text.Encoding, ByRef obj As Behoerdenkennung, ByRef exception As Exception) As Boolean
        exception = Nothing
        ' Reset first so a missing file or bad XML yields Nothing.
        obj = Nothing
        Try
            obj = LoadFromFile(fileName, encoding)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As Behoerdenkennung, ByRef exception As Exception) As Boolean
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
    End Function

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As Behoerdenkennung) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(fileName As String) As Behoerdenkennung
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
    End Function

    Public Shared Function LoadFromFile(fileName As String, encoding As System.Text.Encoding) As Behoerdenkennung
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file, encoding)
            ' The whole file is read into one string. The given encoding yields to any byte order
            ' mark in the file.
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            file.Close()

            Return Deserialize(xmlString)

        Finally
            If (file IsNot Nothing) Then
                file.Dispose()
            End If

            If (sr IsNot Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

#End Region


End Class

''' <remarks/>
<Serializable(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.Praefix", [Namespace]:="http://www.osci.de/xinneres/behoerde/5")> _
Public Class CodePraefix
    Inherits Code
#Region "Serialize/Deserialize"
    ''' <summary>
    ''' Serializes current CodePraefix object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Shadows Function Serialize(encoding As System.Text.Encoding) As String

        Dim mstream As MemoryStream = Nothing
        Dim mstreamReader As StreamReader = Nothing

        Try

            mstream = New MemoryStream()

            Dim xmlWriterSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
            ' The declaration names this encoding, and the bytes are decoded again with it below,
            ' so both uses must match.
            xmlWriterSettings.Encoding = encoding

            Dim xmlWriter As XmlWriter = XmlWriter.Create(mstream, xmlWriterSettings)

            ' Serialize current CodePraefix object into the xmlWriter object
            Serializer.Serialize(xmlWriter, Me)

            ' Rewind to the start, otherwise ReadToEnd sees no bytes and returns an empty string.
            mstream.Seek(0, SeekOrigin.Begin)

            mstreamReader = New StreamReader(mstream, encoding)
            ' Return the XML string value…
            Return mstreamReader.ReadToEnd()

        Finally

            If (mstreamReader IsNot Nothing) Then

                mstreamReader.Dispose()

            End If
            If (mstream IsNot Nothing) Then

                mstream.Dispose()

            End If

        End Try

    End Function

    Private Shared sSerializer As XmlSerializer
    Private Shared ReadOnly Property Serializer() As XmlSerializer
        Get
            If sSerializer Is Nothing Then
                ' Bound to CodePraefix rather than to the base Code, so an instance is written and
                ' read as this class with its own XML type name.
                sSerializer = (New XmlSerializerFactory).CreateSerializer(GetType(CodePraefix))
            End If
            Return sSerializer
        End Get
    End Property

    Public Overridable Shadows Function Serialize() As String

        Return Serialize(System.Text.Encoding.UTF8)

    End Function

    '''<summary>
    ''' Serializes current CodePraefix object into a file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Shadows Function SaveToFile(fileName As String, encoding As System.Text.Encoding, ByRef exception As Exception) As Boolean

        exception = Nothing

        Try

            SaveToFile(fileName, encoding)
            Return True

        Catch ex As Exception

            exception = ex
            Return False

        End Try

    End Function

    '''<summary>
    ''' Serializes current CodePraefix object into a file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Shadows Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean

        Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)

    End Function

    '''<summary>
    ''' Serializes current CodePraefix object into a file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    Public Overridable Shadows Sub SaveToFile(fileName As String)

        SaveToFile(fileName, System.Text.Encoding.UTF8)

    End Sub

    Public Overridable Shadows Sub SaveToFile(fileName As String, encoding As System.Text.Encoding)

        Dim streamWriter As StreamWriter = Nothing

        Try

            Dim xmlString As String = Serialize(encoding)
            streamWriter = New StreamWriter(fileName, False, encoding)
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()

        Finally

            If (streamWriter IsNot Nothing) Then
                streamWriter.Dispose()
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Deserializes workflow markup into an CodePraefix object
    ''' </summary>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output CodePraefix object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(input As String, ByRef obj As CodePraefix, ByRef exception As Exception) As Boolean
        exception = Nothing
        ' Reset first so failure yields Nothing, not the caller's earlier object.
        obj = Nothing

        Try

            obj = Deserialize(input)
            Return True

        Catch ex As Exception

            exception = ex
            Return False

        End Try

    End Function

    Public Shared Function Deserialize(input As String, ByRef obj As CodePraefix) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(input As String) As CodePraefix
        Dim stringReader As StringReader = Nothing
        Try
            stringReader = New StringReader(input)
            Dim xmlObject As XmlSerializer = Serializer
            ' Parsed from a string, so the declared encoding is not used. Nothing as input or
            ' malformed XML throws.
            Return CType(xmlObject.Deserialize(XmlReader.Create(stringReader)), CodePraefix)

        Finally

            If (stringReader IsNot Nothing) Then

                stringReader.Dispose()

            End If

        End Try
    End Function

    ''' <summary>
    ''' Reads from the current position and leaves the stream open for the caller to close.
    ''' </summary>
    Public Shared Function Deserialize(s As IO.Stream) As CodePraefix

        Return CType(Serializer.Deserialize(s), CodePraefix)

    End Function

    ''' <summary>
    ''' Deserializes xml markup from file into an CodePraefix object
    ''' </summary>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="encoding">The encoding to use</param>
    ''' <param name="obj">Output CodePraefix object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(fileName As String, encoding As System.Text.Encoding, ByRef obj As CodePraefix, ByRef exception As Exception) As Boolean
        exception = Nothing
        ' Reset first so a missing file or bad XML yields Nothing.
        obj = Nothing
        Try
            obj = LoadFromFile(fileName, encoding)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodePraefix, ByRef exception As Exception) As Boolean
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
    End Function

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodePraefix) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(fileName As String) As CodePraefix
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
    End Function

    Public Shared Function LoadFromFile(fileName As String, encoding As System.Text.Encoding) As CodePraefix
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file, encoding)
            ' The whole file is read into one string. The given encoding yields to any byte order
            ' mark in the file.
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            file.Close()

            Return Deserialize(xmlString)

        Finally
            If (file IsNot Nothing) Then
                file.Dispose()
            End If

            If (sr IsNot Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

#End Region

End Class
End Namespace
