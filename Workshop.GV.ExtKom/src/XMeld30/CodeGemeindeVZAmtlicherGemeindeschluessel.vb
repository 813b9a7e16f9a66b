' Represents one entry of the municipality directory code list as a subclass of Code, and adds XML
' round-tripping for that exact type. Serialize turns the object into a string through a
' serializer that is built once and then reused, and SaveToFile writes that string to disk. In the
' other direction, LoadFromFile reads the whole file into a string and hands it to the string
' overload of Deserialize. Overloads without an encoding use UTF-8. Overloads with a ByRef
' exception catch any error and report it through a False result instead of throwing.
Imports System.ComponentModel
Imports System.Xml.Serialization


Namespace XMeld30
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.GemeindeVZ.AmtlicherGemeindeschluessel", [Namespace]:="http://www.osci.de/xinneres/codes/gemeindeverzeichnis/3")>  _
    Partial Public Class CodeGemeindeVZAmtlicherGemeindeschluessel
        Inherits Code
        
        ''' <summary>
        ''' Cached serializer for this class only, kept apart from the one declared in Code. It
        ''' stays Nothing until the Serializer property first fills it.
        ''' </summary>
        Private Shared sSerializer As Xml.Serialization.XmlSerializer
        
        #Region "Serialize/Deserialize"
        
        Private Shared ReadOnly Property Serializer() As Xml.Serialization.XmlSerializer
            Get
                ' The serializer is created only on the first call; every later call returns the
                ' same instance instead of building a new one.
                If (sSerializer Is Nothing) Then
                    sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(CodeGemeindeVZAmtlicherGemeindeschluessel))
                End If
                Return sSerializer
            End Get
        End Property
        
        ''' <summary>
        ''' Serialisiert ein Objekt in eine XML-String
        ''' </summary>
        Public Overridable Function Serialize(ByVal encoding As System.Text.Encoding) As String
            ' This method is declared without Overrides, so it shadows Code.Serialize rather than
            ' replacing it. A call through a variable typed Code runs Code's version with Code's
            ' serializer; a call through this type runs this one. sr and ms start as Nothing so
            ' the Finally block can tell which of them were created.
            Dim sr As IO.StreamReader = Nothing
            Dim ms As IO.MemoryStream = Nothing
            Try
                ms = New IO.MemoryStream()
                Dim xs As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
                ' The writer encodes its bytes with this encoding, and the reader below must
                ' decode with the same one. For example, UTF-8 bytes are read back as UTF-8.
                xs.Encoding = encoding
                Dim xw As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, xs)
                Serializer.Serialize(xw, Me)
                ' Rewinds to the first written byte; without this, ReadToEnd would start at the
                ' end of the stream and return an empty string.
                ms.Seek(0, IO.SeekOrigin.Begin)
                sr = New IO.StreamReader(ms, encoding)
                Return sr.ReadToEnd
            Finally
                ' Disposing the reader also closes ms. ms is still disposed separately so it is
                ' released when serialization threw before the reader existed.
                If (Not (sr) Is Nothing) Then
                    sr.Dispose()
                End If
                If (Not (ms) Is Nothing) Then
                    ms.Dispose()
                End If
            End Try
        End Function
        
        Public Overridable Function Serialize() As String
            Return Serialize(System.Text.Encoding.UTF8)
        End Function
        
        ''' <summary>
        ''' Deserialisiert ein Objekt aus einer XML-String
        ''' </summary>
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGemeindeVZAmtlicherGemeindeschluessel, ByRef exception As System.Exception) As Boolean
            ' Both outputs are reset first. On failure obj is Nothing and exception holds the
            ' error; on success exception is Nothing.
            exception = Nothing
            obj = Nothing
            Try
                obj = Deserialize(input)
                Return True
            Catch ex As System.Exception
                exception = ex
                Return False
            End Try
        End Function
        
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGemeindeVZAmtlicherGemeindeschluessel) As Boolean
            ' Nothing is passed as the exception target, so the error itself is discarded and only
            ' the False result remains.
            Return Deserialize(input, obj, Nothing)
        End Function
        
        Public Shared Function Deserialize(ByVal input As String) As CodeGemeindeVZAmtlicherGemeindeschluessel
            Dim ss As IO.StringReader = Nothing
            Try
                ' The serializer throws if the text is not well-formed XML or its root does not
                ' match this type.
                ss = New IO.StringReader(input)
                Dim xr As System.Xml.XmlReader = System.Xml.XmlReader.Create(ss)
                Return CType(Serializer.Deserialize(xr),CodeGemeindeVZAmtlicherGemeindeschluessel)
            Finally
                If (Not (ss) Is Nothing) Then
                    ss.Dispose()
                End If
            End Try
        End Function
        
        Public Shared Function Deserialize(ByVal s As IO.Stream) As CodeGemeindeVZAmtlicherGemeindeschluessel
            ' Reads from the stream's current position and does not close the stream; the caller
            ' keeps ownership of it.
            Return CType(Serializer.Deserialize(s),CodeGemeindeVZAmtlicherGemeindeschluessel)
        End Function
        
        ''' <summary>
        ''' Serializes current Object into file
        ''' </summary>
        ''' <param name="fileName">full path of outupt xml file</param>
        ''' <param name="exception">Exceptions (if any)</param>
        ''' <returns>True if seriliazion was successful otherwiese false</returns>
        Public Overridable Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
            ' Turns any error from the throwing overload into a False result plus the caught
            ' exception.
            exception = Nothing
            Try
                SaveToFile(fileName, encoding)
                Return True
            Catch ex As System.Exception
                exception = ex
                Return False
            End Try
        End Function
        
        Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
            Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
        End Function
        
        Public Overridable Sub SaveToFile(ByVal fileName As String)
            SaveToFile(fileName, System.Text.Encoding.UTF8)
        End Sub
        
        Public Overridable Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
            Dim sw As IO.StreamWriter = Nothing
            Try
                ' The object is serialized before the file is opened, so a serialization error
                ' leaves an existing file untouched. The False argument overwrites rather than
                ' appends, and WriteLine adds a line break after the XML.
                Dim xml As String = Me.Serialize(encoding)
                sw = New IO.StreamWriter(fileName, false, encoding)
                sw.WriteLine(xml)
                sw.Close
            Finally
                If (Not (sw) Is Nothing) Then
                    sw.Dispose
                End If
            End Try
        End Sub
        
        Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As CodeGemeindeVZAmtlicherGemeindeschluessel, ByRef exception As System.Exception) As Boolean
            ' Same reset-then-catch pattern as Deserialize: obj stays Nothing whenever False is
            ' returned.
            exception = Nothing
            obj = Nothing
            Try
                obj = LoadFromFile(fileName, encoding)
                Return True
            Catch ex As System.Exception
                exception = ex
                Return False
            End Try
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGemeindeVZAmtlicherGemeindeschluessel, ByRef exception As System.Exception) As Boolean
            Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGemeindeVZAmtlicherGemeindeschluessel) As Boolean
            Return LoadFromFile(fileName, obj, Nothing)
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String) As CodeGemeindeVZAmtlicherGemeindeschluessel
            Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As CodeGemeindeVZAmtlicherGemeindeschluessel
            Dim file As IO.FileStream = Nothing
            Dim sr As IO.StreamReader = Nothing
            Try
                ' FileMode.Open requires the file to exist and throws otherwise; the file is
                ' opened for reading only.
                file = New IO.FileStream(fileName, IO.FileMode.Open, IO.FileAccess.Read)
                sr = New IO.StreamReader(file, encoding)
                Dim xmlString As String = sr.ReadToEnd
                ' Both are closed before parsing so the file handle is free while Deserialize
                ' runs. The Finally block only matters when an exception skipped these lines.
                sr.Close
                file.Close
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
        
        #End Region
    End Class
End Namespace
