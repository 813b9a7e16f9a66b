' Holds a pair made of a text ordnungsmerkmal and a municipality key, declared as an anonymous XML
' type in the XMeld 3.0 namespace, and converts the pair to and from XML. Serialize builds a
' string with a serializer created on first use, and the nested gemeinde value is written and read
' by that same serializer as part of this object. SaveToFile writes the string to a file.
' LoadFromFile reads a file whole and passes the text to Deserialize. Overloads without an
' encoding default to UTF-8, and those taking a ByRef exception return False instead of throwing.
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace XMeld30
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.osci.de/xmeld30")>  _
    Partial Public Class typeAussteuerungIdentifikationPersonDatenZumOrdnungsmerkmal
        
        ''' <summary>
        ''' Carries no XML attribute, so the serializer writes it as an element named after the
        ''' property. It stays out of the output while it is Nothing.
        ''' </summary>
        Private mordnungsmerkmal As String
        
        ''' <summary>
        ''' Starts as an empty instance, so a new object already has a gemeinde to fill in and emits
        ''' a gemeinde element even if it is never set. Assigning Nothing drops the element from the
        ''' output.
        ''' </summary>
        Private mgemeinde As CodeGemeindeVZAmtlicherGemeindeschluessel = New CodeGemeindeVZAmtlicherGemeindeschluessel
        
        ''' <summary>
        ''' Serializer for this class, shared by every instance and built lazily by the Serializer
        ''' property.
        ''' </summary>
        Private Shared sSerializer As Xml.Serialization.XmlSerializer
        
        Public Property ordnungsmerkmal() As String
            Get
                Return Me.mordnungsmerkmal
            End Get
            Set
                Me.mordnungsmerkmal = value
            End Set
        End Property
        
        Public Property gemeinde() As CodeGemeindeVZAmtlicherGemeindeschluessel
            Get
                Return Me.mgemeinde
            End Get
            Set
                ' The assigned object is stored as is, so later changes the caller makes to it
                ' show up in this object's XML.
                Me.mgemeinde = value
            End Set
        End Property
        
        #Region "Serialize/Deserialize"
        
        Private Shared ReadOnly Property Serializer() As Xml.Serialization.XmlSerializer
            Get
                If (sSerializer Is Nothing) Then
                    ' Built on the first request and reused afterwards; the type passed here fixes
                    ' the root the serializer accepts.
                    sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(typeAussteuerungIdentifikationPersonDatenZumOrdnungsmerkmal))
                End If
                Return sSerializer
            End Get
        End Property
        
        ''' <summary>
        ''' Serialisiert ein Objekt in eine XML-String
        ''' </summary>
        Public Overridable Function Serialize(ByVal encoding As System.Text.Encoding) As String
            ' Both locals start as Nothing so the Finally block disposes only what was actually
            ' created.
            Dim sr As IO.StreamReader = Nothing
            Dim ms As IO.MemoryStream = Nothing
            Try
                ms = New IO.MemoryStream()
                Dim xs As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
                ' The same encoding drives both the writer here and the reader further down; a
                ' mismatch would garble non-ASCII text such as umlauts.
                xs.Encoding = encoding
                Dim xw As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, xs)
                Serializer.Serialize(xw, Me)
                ' Without rewinding, the reader would start after the last written byte and return
                ' an empty string.
                ms.Seek(0, IO.SeekOrigin.Begin)
                sr = New IO.StreamReader(ms, encoding)
                Return sr.ReadToEnd
            Finally
                ' The reader closes ms when disposed. The separate ms disposal covers the case
                ' where serialization failed before the reader was created.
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
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeAussteuerungIdentifikationPersonDatenZumOrdnungsmerkmal, ByRef exception As System.Exception) As Boolean
            ' Resetting both outputs first means a False result always comes with obj Nothing and
            ' the error in exception.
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
        
        Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeAussteuerungIdentifikationPersonDatenZumOrdnungsmerkmal) As Boolean
            ' Nothing is passed for the exception, so callers of this overload learn only that
            ' parsing failed, not why.
            Return Deserialize(input, obj, Nothing)
        End Function
        
        Public Shared Function Deserialize(ByVal input As String) As typeAussteuerungIdentifikationPersonDatenZumOrdnungsmerkmal
            Dim ss As IO.StringReader = Nothing
            Try
                ' Malformed text or an unexpected root element makes the serializer throw, and the
                ' Finally block still closes the reader.
                ss = New IO.StringReader(input)
                Dim xr As System.Xml.XmlReader = System.Xml.XmlReader.Create(ss)
                Return CType(Serializer.Deserialize(xr),typeAussteuerungIdentifikationPersonDatenZumOrdnungsmerkmal)
            Finally
                If (Not (ss) Is Nothing) Then
                    ss.Dispose()
                End If
            End Try
        End Function
        
        Public Shared Function Deserialize(ByVal s As IO.Stream) As typeAussteuerungIdentifikationPersonDatenZumOrdnungsmerkmal
            ' The stream is read from its current position and left open for the caller to
            ' dispose.
            Return CType(Serializer.Deserialize(s),typeAussteuerungIdentifikationPersonDatenZumOrdnungsmerkmal)
        End Function
        
        ''' <summary>
        ''' Serializes current Object into file
        ''' </summary>
        ''' <param name="fileName">full path of outupt xml file</param>
        ''' <param name="exception">Exceptions (if any)</param>
        ''' <returns>True if seriliazion was successful otherwiese false</returns>
        Public Overridable Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
            ' Wraps the throwing overload so callers get True or False plus the caught exception.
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
                ' Serializing happens before the file is opened, so a failure cannot truncate an
                ' existing file. The file is overwritten, not appended to, and a line break
                ' follows the XML.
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
        
        Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As typeAussteuerungIdentifikationPersonDatenZumOrdnungsmerkmal, ByRef exception As System.Exception) As Boolean
            exception = Nothing
            ' obj is cleared first, so a failed load never hands back a stale object from the
            ' caller's variable.
            obj = Nothing
            Try
                obj = LoadFromFile(fileName, encoding)
                Return True
            Catch ex As System.Exception
                exception = ex
                Return False
            End Try
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeAussteuerungIdentifikationPersonDatenZumOrdnungsmerkmal, ByRef exception As System.Exception) As Boolean
            Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeAussteuerungIdentifikationPersonDatenZumOrdnungsmerkmal) As Boolean
            Return LoadFromFile(fileName, obj, Nothing)
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String) As typeAussteuerungIdentifikationPersonDatenZumOrdnungsmerkmal
            Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
        End Function
        
        Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As typeAussteuerungIdentifikationPersonDatenZumOrdnungsmerkmal
            Dim file As IO.FileStream = Nothing
            Dim sr As IO.StreamReader = Nothing
            Try
                ' Throws when the file does not exist, because FileMode.Open never creates one.
                file = New IO.FileStream(fileName, IO.FileMode.Open, IO.FileAccess.Read)
                sr = New IO.StreamReader(file, encoding)
                Dim xmlString As String = sr.ReadToEnd
                ' The file is released before parsing starts; the Finally disposals are repeated
                ' only for paths where an exception skipped these calls.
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
