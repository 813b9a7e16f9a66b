' Holds a reason code and an optional free text, and converts them to and from XML under the type
' name and namespace set in the XmlType attribute. Every conversion goes through one shared
' serializer, which is built on first use. Serialize writes into a memory stream and reads the
' text back, SaveToFile writes that text to a file, and LoadFromFile reads a whole file into a
' string and passes it to the string Deserialize. The Boolean overloads wrap the throwing ones:
' they catch any exception and return it through a ByRef parameter.
Option Explicit On
Option Strict On
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.Datenabruf.SuchanfrageNichtMoeglich", [Namespace]:="http://www.osci.de/xmeld33")> _
Public Class typeDatenabrufSuchanfrageNichtMoeglich
    ''' <summary>
    ''' Set by the constructor, so the getter does not return Nothing unless a caller assigns
    ''' Nothing.
    ''' </summary>
    Private mgrundDerRueckweisung As CodeDatenabrufNichterstellungGrund
    ''' <summary>
    ''' The constructor leaves this Nothing, so it stays unset until a caller assigns text.
    ''' </summary>
    Private mfreitext As String
    ''' <summary>
    ''' Shared by all instances and by every Serialize and Deserialize call, and filled lazily by
    ''' the Serializer property.
    ''' </summary>
    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
    Public Sub New()
        Me.mgrundDerRueckweisung = New CodeDatenabrufNichterstellungGrund()
    End Sub
    Public Property grundDerRueckweisung() As CodeDatenabrufNichterstellungGrund
        Get
            Return Me.mgrundDerRueckweisung
        End Get
        Set(ByVal value As CodeDatenabrufNichterstellungGrund)
            Me.mgrundDerRueckweisung = value
        End Set
    End Property
    Public Property freitext() As String
        Get
            Return Me.mfreitext
        End Get
        Set(ByVal value As String)
            Me.mfreitext = value
        End Set
    End Property
    Private Shared ReadOnly Property Serializer As System.Xml.Serialization.XmlSerializer
        Get
            ' The check and assignment are not locked, so concurrent first calls may each build a
            ' serializer, and only the last one assigned is kept.
            If (sSerializer Is Nothing) Then
                sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typeDatenabrufSuchanfrageNichtMoeglich))
            End If
            Return sSerializer
        End Get
    End Property
    ''' <summary>
    ''' Serializes current typeDatenabrufSuchanfrageNichtMoeglich object into an XML document
    ''' </summary>
    ''' <param name="encoding">The encoding to use</param>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize(ByVal encoding As System.Text.Encoding) As String
        Dim sr As System.IO.StreamReader = Nothing
        Dim ms As System.IO.MemoryStream = Nothing
        Try
            ms = New System.IO.MemoryStream()
            Dim xws = New System.Xml.XmlWriterSettings()
            ' The writer's encoding sets both the encoding named in the XML declaration and the
            ' bytes written to the memory stream.
            xws.Encoding = encoding
            Dim xw = System.Xml.XmlWriter.Create(ms, xws)
            Serializer.Serialize(xw, Me)
            ' Writing leaves the position at the end, so without this rewind ReadToEnd would
            ' return an empty string.
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            ' Decodes with the same encoding the writer used, so the returned text matches the
            ' bytes written.
            sr = New System.IO.StreamReader(ms, encoding)
            Return sr.ReadToEnd()
        Finally
            ' Disposing the reader also closes the memory stream, and disposing the stream a
            ' second time is allowed.
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
            If (Not (ms) Is Nothing) Then
                ms.Dispose()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Serializes current typeDatenabrufSuchanfrageNichtMoeglich object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        ' Defaults to UTF-8.
        Return Me.Serialize(System.Text.Encoding.UTF8)
    End Function
    ''' <summary>
    ''' Deserializes workflow markup into an typeDatenabrufSuchanfrageNichtMoeglich object
    ''' </summary>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output typeDatenabrufSuchanfrageNichtMoeglich object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeDatenabrufSuchanfrageNichtMoeglich, ByRef exception As System.Exception) As Boolean
        ' Outputs are reset first, so obj stays Nothing on failure and exception stays Nothing on
        ' success.
        exception = Nothing
        obj = Nothing
        Try
            obj = typeDatenabrufSuchanfrageNichtMoeglich.Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Discards the exception, so callers learn only whether the call succeeded.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeDatenabrufSuchanfrageNichtMoeglich) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    Public Shared Function Deserialize(ByVal input As String) As typeDatenabrufSuchanfrageNichtMoeglich
        Dim sr As System.IO.StringReader = Nothing
        Try
            sr = New System.IO.StringReader(input)
            ' Any parse or type error from the serializer propagates to the caller, because this
            ' overload catches nothing.
            Return CType(Serializer.Deserialize(System.Xml.XmlReader.Create(sr)), typeDatenabrufSuchanfrageNichtMoeglich)
        Finally
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As typeDatenabrufSuchanfrageNichtMoeglich
        ' Reads straight from the caller's stream and does not close it, so the caller keeps
        ' ownership of the stream.
        Return CType(Serializer.Deserialize(s), typeDatenabrufSuchanfrageNichtMoeglich)
    End Function
    ''' <summary>
    ''' Serializes current typeDatenabrufSuchanfrageNichtMoeglich object into file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
        ' Catches every exception, including those from Serialize and from opening the file, and
        ' reports it through the ByRef parameter.
        exception = Nothing
        Try
            SaveToFile(fileName, encoding)
            Return True
        Catch e As System.Exception
            exception = e
            Return False
        End Try
    End Function
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        ' Defaults to UTF-8.
        Return Me.SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
    End Function
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        SaveToFile(fileName, System.Text.Encoding.UTF8)
    End Sub
    Public Overridable Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
        Dim sw As System.IO.StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize(encoding)
            ' False overwrites any existing file, and the file bytes use the same encoding the XML
            ' declaration was written with.
            sw = New System.IO.StreamWriter(fileName, False, encoding)
            ' WriteLine adds a line break after the XML text.
            sw.WriteLine(xmlString)
            sw.Close()
        Finally
            If (Not (sw) Is Nothing) Then
                ' On success this runs after Close, and a second dispose is allowed. On failure it
                ' still releases the file handle.
                sw.Dispose()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Deserializes xml markup from file into an typeDatenabrufSuchanfrageNichtMoeglich object
    ''' </summary>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="obj">Output typeDatenabrufSuchanfrageNichtMoeglich object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As typeDatenabrufSuchanfrageNichtMoeglich, ByRef exception As System.Exception) As Boolean
        ' Outputs are reset first, so a missing file or malformed XML returns False and leaves obj
        ' as Nothing.
        exception = Nothing
        obj = Nothing
        Try
            obj = typeDatenabrufSuchanfrageNichtMoeglich.LoadFromFile(fileName, encoding)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeDatenabrufSuchanfrageNichtMoeglich, ByRef exception As System.Exception) As Boolean
        Return typeDatenabrufSuchanfrageNichtMoeglich.LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
    End Function
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeDatenabrufSuchanfrageNichtMoeglich) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    Public Shared Function LoadFromFile(ByVal fileName As String) As typeDatenabrufSuchanfrageNichtMoeglich
        ' A file in another encoding must use the overload that takes an encoding.
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
    End Function
    Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As typeDatenabrufSuchanfrageNichtMoeglich
        Dim fs As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            ' FileMode.Open throws if the file does not exist and never creates one.
            fs = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(fs, encoding)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()
            ' The whole file is read into memory first, and the encoding argument only governs
            ' decoding the file bytes into this string, which is then parsed by the string
            ' overload.
            Return Deserialize(xmlString)
        Finally
            ' Both streams may already be closed here. Disposing them again is allowed, and on
            ' failure this releases the file.
            If (Not (fs) Is Nothing) Then
                fs.Dispose()
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function
End Class
