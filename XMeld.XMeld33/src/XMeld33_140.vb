Option Strict On
Option Explicit On


'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.Personensuche.Abrufdaten.SprengstoffrechtlicheErlaubnis", [Namespace]:="http://www.osci.de/xmeld33")>  _
Public Class typePersonensucheAbrufdatenSprengstoffrechtlicheErlaubnis
    
    Private msprengstoffrechtlicheerlaubnis As typeSprengstoffrechtlicheErlaubnis
    
    Private mnachweisdaten As typeNachweisdaten
    
    '''<remarks/>
    Public Sub New()
        MyBase.New
        ' Both children are created up front so a new record serializes with both child elements
        ' and callers can set their fields without a null check. A child set to Nothing is left
        ' out of the output.
        Me.mnachweisdaten = New typeNachweisdaten()
        Me.msprengstoffrechtlicheerlaubnis = New typeSprengstoffrechtlicheErlaubnis()
    End Sub
    
    '''<remarks/>
    Public Property sprengstoffrechtlicheerlaubnis() As typeSprengstoffrechtlicheErlaubnis
        Get
            Return Me.msprengstoffrechtlicheerlaubnis
        End Get
        Set
            Me.msprengstoffrechtlicheerlaubnis = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property nachweisdaten() As typeNachweisdaten
        Get
            Return Me.mnachweisdaten
        End Get
        Set
            Me.mnachweisdaten = value
        End Set
    End Property

#Region "Serialize/Deserialize"

    ''' <summary>
    ''' Serializes current typePersonensucheAbrufdatenSprengstoffrechtlicheErlaubnis object into an XML document
    ''' </summary>
    ''' <param name="encoding">Encoding used for serialization. Default: Encoding.UTF8</param>
    ''' <returns>string (XML document)</returns>
    Public Overridable Function Serialize(ByVal encoding As System.Text.Encoding) As String
        Dim reader As System.IO.StreamReader = Nothing
        Dim writer As System.IO.MemoryStream = Nothing
        Try
            ' The XML is built in memory first, so the file overloads never open a file for a
            ' document that fails to serialize.
            writer = New System.IO.MemoryStream()

            ' create an XmlWriterSettings object with the correct options
            Dim settings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings
            ' This encoding sets both the bytes written and the encoding named in the XML
            ' declaration. The returned string therefore declares this encoding even though it is
            ' held as a .NET string.
            settings.Encoding = encoding

            Dim xmlWriter As System.xml.XmlWriter = xmlWriter.Create(writer, settings)

            ' serialize the object in the XmlWriter
            typePersonensucheAbrufdatenSprengstoffrechtlicheErlaubnis.Serializer.Serialize(xmlWriter, Me)

            ' Serialize flushes the writer but leaves the stream at its end. Without rewinding,
            ' ReadToEnd would return an empty string.
            writer.Seek(0, System.IO.SeekOrigin.Begin)
            ' The bytes must be decoded with the encoding the writer used. A byte order mark
            ' written by the writer is consumed here and does not appear in the returned string.
            reader = New System.IO.StreamReader(writer, encoding)

            Return reader.ReadToEnd()
        Finally
            If (reader IsNot Nothing) Then
                reader.Dispose()
            End If

            If (writer IsNot Nothing) Then
                writer.Dispose()
            End If
        End Try
    End Function

    Public Overridable Function Serialize() As String
        ' With UTF8 the declaration names utf-8.
        Return Serialize(System.Text.Encoding.UTF8)
    End Function

    ''' <summary>
    ''' Deserialize does not thrown any exception. You will find an possible Exception in the Parameter (ByRef Exception). When Deserialize fails the result is False, otherwise True
    ''' </summary>
    ''' <param name="input">string used for deserialization</param>
    ''' <param name="obj">returns typePersonensucheAbrufdatenSprengstoffrechtlicheErlaubnis object. When Deserialize fails the result is Nothing (null)</param>
    ''' <param name="exception">returns Exception when Deserialize fails, otherwise Nothing (null)</param>
    ''' <returns>True when deserialization succeed, otherwise False</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typePersonensucheAbrufdatenSprengstoffrechtlicheErlaubnis, ByRef exception As System.Exception) As Boolean
        ' Both outputs are cleared first, so a failed call never leaves a value from an earlier
        ' call in the caller's variables.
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

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typePersonensucheAbrufdatenSprengstoffrechtlicheErlaubnis) As Boolean
        ' The failure cause is discarded. Use the overload with an exception parameter to see it.
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(ByVal input As String) As typePersonensucheAbrufdatenSprengstoffrechtlicheErlaubnis
        Dim reader As System.IO.StringReader = Nothing
        Try
            ' A null input throws here. Because parsing reads from a string, the encoding named in
            ' the declaration plays no part.
            reader = New System.IO.StringReader(input)
            ' Throws InvalidOperationException when the root element or the content does not match
            ' what Serialize writes for this class.
            Return CType(typePersonensucheAbrufdatenSprengstoffrechtlicheErlaubnis.Serializer.Deserialize(System.Xml.XmlReader.Create(reader)), typePersonensucheAbrufdatenSprengstoffrechtlicheErlaubnis)

        Finally
            If (reader IsNot Nothing) Then
                reader.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' The stream is neither opened nor disposed here, so the caller owns it. Without a text layer
    ''' the reader works out the encoding from the bytes.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As typePersonensucheAbrufdatenSprengstoffrechtlicheErlaubnis
        Return CType(typePersonensucheAbrufdatenSprengstoffrechtlicheErlaubnis.Serializer.Deserialize(s), typePersonensucheAbrufdatenSprengstoffrechtlicheErlaubnis)
    End Function


    ''' <summary>
    ''' Serializes current typePersonensucheAbrufdatenSprengstoffrechtlicheErlaubnis object into file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    ''' <param name="encoding">Encoding used for serialization. Default: Encoding.UTF8</param>
    ''' <param name="exception">Returns an Exception if something fails (Nothing on success)</param>
    ''' <returns>Returns True on success, otherwise False</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
        ' Cleared first, so the caller sees Nothing after a success.
        exception = Nothing
        Try
            ' This calls the overridable two-argument overload, so an override there also governs
            ' this path.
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
        Dim writer As System.IO.StreamWriter = Nothing
        Try
            ' Serialization runs before the file is opened, so a serialization failure leaves an
            ' existing file untouched.
            Dim xmlString As String = Serialize(encoding)

            ' Append False overwrites an existing file. Writing with the same encoding keeps the
            ' file bytes in line with the encoding the declaration names.
            writer = New System.IO.StreamWriter(fileName, False, encoding)
            ' WriteLine adds a line break after the root element, which XML parsers accept as
            ' trailing whitespace.
            writer.WriteLine(xmlString)
            writer.Close()

        Finally
            ' Writer is set only once the file is open, so this covers a failed write. After Close
            ' it has no further effect.
            If (writer IsNot Nothing) Then
                writer.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' LoadFromFile does not thrown any exception. You will find an possible Exception in the Parameter (ByRef Exception). When LoadfromFile fails the result is False, otherwise True
    ''' </summary>
    ''' <param name="fileName">string - full path of source xml file</param>
    ''' <param name="encoding">Encoding used for deserialization. Default: Encoding.UTF8</param>
    ''' <param name="obj">returns typePersonensucheAbrufdatenSprengstoffrechtlicheErlaubnis object. When LoadFromFile fails the result is Nothing (null)</param>
    ''' <param name="exception">returns Exception when LoadFromFile fails, otherwise Nothing (null)</param>
    ''' <returns>True when LoadFromFile succeed, otherwise False</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As typePersonensucheAbrufdatenSprengstoffrechtlicheErlaubnis, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        ' Cleared first, so a failed load returns Nothing rather than an earlier object.
        obj = Nothing
        Try
            obj = LoadFromFile(fileName, encoding)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typePersonensucheAbrufdatenSprengstoffrechtlicheErlaubnis, ByRef exception As System.Exception) As Boolean
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typePersonensucheAbrufdatenSprengstoffrechtlicheErlaubnis) As Boolean
        ' The failure cause is discarded. Use the overload with an exception parameter to see it.
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As typePersonensucheAbrufdatenSprengstoffrechtlicheErlaubnis
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As typePersonensucheAbrufdatenSprengstoffrechtlicheErlaubnis
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            ' FileMode.Open throws if the file does not exist. The file is opened for reading
            ' only.
            file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            ' A byte order mark in the file takes precedence over this encoding. The parameter
            ' only matters for files without one.
            sr = New System.IO.StreamReader(file, encoding)
            ' The whole file is read into memory. The declaration's encoding attribute is not
            ' consulted, because parsing runs on the decoded string.
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()

            ' Both are closed before parsing, so the file is not held open while the object is
            ' built.
            file.Close()

            Return Deserialize(xmlString)
        Finally
            ' This covers a read that throws. Disposing an already closed stream or reader does
            ' nothing.
            If (file IsNot Nothing) Then
                file.Dispose()
            End If

            If (sr IsNot Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

#End Region

    Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
        Get
            ' Creating an XmlSerializer is costly, so one instance is built on first use and
            ' reused by every method of this class.
            If typePersonensucheAbrufdatenSprengstoffrechtlicheErlaubnis.sSerializer Is Nothing Then
                typePersonensucheAbrufdatenSprengstoffrechtlicheErlaubnis.sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typePersonensucheAbrufdatenSprengstoffrechtlicheErlaubnis))
            End If
            Return typePersonensucheAbrufdatenSprengstoffrechtlicheErlaubnis.sSerializer
        End Get
    End Property

    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.SprengstoffrechtlicheErlaubnis", [Namespace]:="http://www.osci.de/xmeld33")>  _
Public Class typeSprengstoffrechtlicheErlaubnis
    
    ''' <summary>
    ''' Date is a value type, so an unset field holds Date.MinValue and the element is still
    ''' written. Nothing here lets the element be left out.
    ''' </summary>
    Private mtagDerErstmaligenErteilung As Date
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property tagDerErstmaligenErteilung() As Date
        Get
            Return Me.mtagDerErstmaligenErteilung
        End Get
        Set
            Me.mtagDerErstmaligenErteilung = value
        End Set
    End Property

#Region "Serialize/Deserialize"

    ''' <summary>
    ''' Serializes current typeSprengstoffrechtlicheErlaubnis object into an XML document
    ''' </summary>
    ''' <param name="encoding">Encoding used for serialization. Default: Encoding.UTF8</param>
    ''' <returns>string (XML document)</returns>
    Public Overridable Function Serialize(ByVal encoding As System.Text.Encoding) As String
        Dim reader As System.IO.StreamReader = Nothing
        Dim writer As System.IO.MemoryStream = Nothing
        Try
            ' Same in-memory round trip as the other classes. Only this class's serializer
            ' differs.
            writer = New System.IO.MemoryStream()

            ' create an XmlWriterSettings object with the correct options
            Dim settings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings
            ' This encoding controls both the bytes and the encoding the declaration names.
            settings.Encoding = encoding

            Dim xmlWriter As System.xml.XmlWriter = xmlWriter.Create(writer, settings)

            ' serialize the object in the XmlWriter
            typeSprengstoffrechtlicheErlaubnis.Serializer.Serialize(xmlWriter, Me)

            ' Serialize flushed the writer. Rewinding is needed or ReadToEnd returns an empty
            ' string.
            writer.Seek(0, System.IO.SeekOrigin.Begin)
            ' Decode with the writer's encoding. A byte order mark is consumed here.
            reader = New System.IO.StreamReader(writer, encoding)

            Return reader.ReadToEnd()
        Finally
            If (reader IsNot Nothing) Then
                reader.Dispose()
            End If

            If (writer IsNot Nothing) Then
                writer.Dispose()
            End If
        End Try
    End Function

    Public Overridable Function Serialize() As String
        Return Serialize(System.Text.Encoding.UTF8)
    End Function

    ''' <summary>
    ''' Deserialize does not thrown any exception. You will find an possible Exception in the Parameter (ByRef Exception). When Deserialize fails the result is False, otherwise True
    ''' </summary>
    ''' <param name="input">string used for deserialization</param>
    ''' <param name="obj">returns typeSprengstoffrechtlicheErlaubnis object. When Deserialize fails the result is Nothing (null)</param>
    ''' <param name="exception">returns Exception when Deserialize fails, otherwise Nothing (null)</param>
    ''' <returns>True when deserialization succeed, otherwise False</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeSprengstoffrechtlicheErlaubnis, ByRef exception As System.Exception) As Boolean
        ' Cleared first, so the caller never keeps a stale object.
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

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeSprengstoffrechtlicheErlaubnis) As Boolean
        ' The failure cause is discarded.
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(ByVal input As String) As typeSprengstoffrechtlicheErlaubnis
        Dim reader As System.IO.StringReader = Nothing
        Try
            ' A null input throws here. The declaration's encoding is ignored when reading from a
            ' string.
            reader = New System.IO.StringReader(input)
            ' Throws InvalidOperationException on a root element that this class does not write.
            Return CType(typeSprengstoffrechtlicheErlaubnis.Serializer.Deserialize(System.Xml.XmlReader.Create(reader)), typeSprengstoffrechtlicheErlaubnis)

        Finally
            If (reader IsNot Nothing) Then
                reader.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' The caller owns the stream. It is not disposed here.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As typeSprengstoffrechtlicheErlaubnis
        Return CType(typeSprengstoffrechtlicheErlaubnis.Serializer.Deserialize(s), typeSprengstoffrechtlicheErlaubnis)
    End Function


    ''' <summary>
    ''' Serializes current typeSprengstoffrechtlicheErlaubnis object into file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    ''' <param name="encoding">Encoding used for serialization. Default: Encoding.UTF8</param>
    ''' <param name="exception">Returns an Exception if something fails (Nothing on success)</param>
    ''' <returns>Returns True on success, otherwise False</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            ' Goes through the overridable overload.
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
        Dim writer As System.IO.StreamWriter = Nothing
        Try
            ' Built before the file is opened, so a failed serialization leaves an existing file
            ' intact.
            Dim xmlString As String = Serialize(encoding)

            ' Overwrites an existing file. The encoding matches the one the declaration names.
            writer = New System.IO.StreamWriter(fileName, False, encoding)
            writer.WriteLine(xmlString)
            writer.Close()

        Finally
            If (writer IsNot Nothing) Then
                writer.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' LoadFromFile does not thrown any exception. You will find an possible Exception in the Parameter (ByRef Exception). When LoadfromFile fails the result is False, otherwise True
    ''' </summary>
    ''' <param name="fileName">string - full path of source xml file</param>
    ''' <param name="encoding">Encoding used for deserialization. Default: Encoding.UTF8</param>
    ''' <param name="obj">returns typeSprengstoffrechtlicheErlaubnis object. When LoadFromFile fails the result is Nothing (null)</param>
    ''' <param name="exception">returns Exception when LoadFromFile fails, otherwise Nothing (null)</param>
    ''' <returns>True when LoadFromFile succeed, otherwise False</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As typeSprengstoffrechtlicheErlaubnis, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        ' Cleared first, so a failed load returns Nothing.
        obj = Nothing
        Try
            obj = LoadFromFile(fileName, encoding)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeSprengstoffrechtlicheErlaubnis, ByRef exception As System.Exception) As Boolean
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeSprengstoffrechtlicheErlaubnis) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As typeSprengstoffrechtlicheErlaubnis
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As typeSprengstoffrechtlicheErlaubnis
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            ' Throws if the file does not exist.
            file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            ' A byte order mark in the file overrides this encoding.
            sr = New System.IO.StreamReader(file, encoding)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()

            ' Closed before parsing, so the file is free while deserializing.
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

    Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
        Get
            ' Built once and reused, because serializer construction is costly.
            If typeSprengstoffrechtlicheErlaubnis.sSerializer Is Nothing Then
                typeSprengstoffrechtlicheErlaubnis.sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typeSprengstoffrechtlicheErlaubnis))
            End If
            Return typeSprengstoffrechtlicheErlaubnis.sSerializer
        End Get
    End Property

    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.Auslandsanschrift.Druckbild", [Namespace]:="http://www.osci.de/xmeld33")>  _
Public Class typeAuslandsanschriftDruckbild
    
    Private mstaat As CodeGebiet
    
    Private manschriftzone As System.Collections.Generic.List(Of String)
    
    '''<remarks/>
    Public Sub New()
        MyBase.New
        ' The list starts empty so lines can be added directly. An empty list writes an empty
        ' anschriftzone element, while a list set to Nothing leaves the element out.
        Me.manschriftzone = New System.Collections.Generic.List(Of String)
        ' Created so a new address writes a staat element without a null check.
        Me.mstaat = New CodeGebiet()
    End Sub
    
    '''<remarks/>
    Public Property staat() As CodeGebiet
        Get
            Return Me.mstaat
        End Get
        Set
            Me.mstaat = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlArrayItemAttribute("zeile.anschrift", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
    Public Property anschriftzone() As System.Collections.Generic.List(Of String)
        Get
            Return Me.manschriftzone
        End Get
        Set
            Me.manschriftzone = value
        End Set
    End Property

#Region "Serialize/Deserialize"

    ''' <summary>
    ''' Serializes current typeAuslandsanschriftDruckbild object into an XML document
    ''' </summary>
    ''' <param name="encoding">Encoding used for serialization. Default: Encoding.UTF8</param>
    ''' <returns>string (XML document)</returns>
    Public Overridable Function Serialize(ByVal encoding As System.Text.Encoding) As String
        Dim reader As System.IO.StreamReader = Nothing
        Dim writer As System.IO.MemoryStream = Nothing
        Try
            ' The in-memory round trip means the file overloads never touch a file for a document
            ' that fails to serialize.
            writer = New System.IO.MemoryStream()

            ' create an XmlWriterSettings object with the correct options
            Dim settings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings
            ' This encoding controls both the bytes and the encoding the declaration names.
            settings.Encoding = encoding

            Dim xmlWriter As System.xml.XmlWriter = xmlWriter.Create(writer, settings)

            ' serialize the object in the XmlWriter
            typeAuslandsanschriftDruckbild.Serializer.Serialize(xmlWriter, Me)

            ' Rewinding is required. Otherwise ReadToEnd starts at the end and returns an empty
            ' string.
            writer.Seek(0, System.IO.SeekOrigin.Begin)
            ' Decode with the writer's encoding. A byte order mark does not reach the returned
            ' string.
            reader = New System.IO.StreamReader(writer, encoding)

            Return reader.ReadToEnd()
        Finally
            If (reader IsNot Nothing) Then
                reader.Dispose()
            End If

            If (writer IsNot Nothing) Then
                writer.Dispose()
            End If
        End Try
    End Function

    Public Overridable Function Serialize() As String
        Return Serialize(System.Text.Encoding.UTF8)
    End Function

    ''' <summary>
    ''' Deserialize does not thrown any exception. You will find an possible Exception in the Parameter (ByRef Exception). When Deserialize fails the result is False, otherwise True
    ''' </summary>
    ''' <param name="input">string used for deserialization</param>
    ''' <param name="obj">returns typeAuslandsanschriftDruckbild object. When Deserialize fails the result is Nothing (null)</param>
    ''' <param name="exception">returns Exception when Deserialize fails, otherwise Nothing (null)</param>
    ''' <returns>True when deserialization succeed, otherwise False</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeAuslandsanschriftDruckbild, ByRef exception As System.Exception) As Boolean
        ' Cleared first, so a failure never leaves an earlier value behind.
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

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeAuslandsanschriftDruckbild) As Boolean
        ' The failure cause is discarded.
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(ByVal input As String) As typeAuslandsanschriftDruckbild
        Dim reader As System.IO.StringReader = Nothing
        Try
            ' A null input throws here. The declaration's encoding is ignored for string input.
            reader = New System.IO.StringReader(input)
            ' Throws InvalidOperationException when the root element does not match this class.
            Return CType(typeAuslandsanschriftDruckbild.Serializer.Deserialize(System.Xml.XmlReader.Create(reader)), typeAuslandsanschriftDruckbild)

        Finally
            If (reader IsNot Nothing) Then
                reader.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' The caller keeps ownership of the stream.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As typeAuslandsanschriftDruckbild
        Return CType(typeAuslandsanschriftDruckbild.Serializer.Deserialize(s), typeAuslandsanschriftDruckbild)
    End Function


    ''' <summary>
    ''' Serializes current typeAuslandsanschriftDruckbild object into file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    ''' <param name="encoding">Encoding used for serialization. Default: Encoding.UTF8</param>
    ''' <param name="exception">Returns an Exception if something fails (Nothing on success)</param>
    ''' <returns>Returns True on success, otherwise False</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            ' Goes through the overridable overload.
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
        Dim writer As System.IO.StreamWriter = Nothing
        Try
            ' Built before the file is opened, so an existing file survives a failed
            ' serialization.
            Dim xmlString As String = Serialize(encoding)

            ' Overwrites an existing file. The encoding matches the declared one.
            writer = New System.IO.StreamWriter(fileName, False, encoding)
            writer.WriteLine(xmlString)
            writer.Close()

        Finally
            If (writer IsNot Nothing) Then
                writer.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' LoadFromFile does not thrown any exception. You will find an possible Exception in the Parameter (ByRef Exception). When LoadfromFile fails the result is False, otherwise True
    ''' </summary>
    ''' <param name="fileName">string - full path of source xml file</param>
    ''' <param name="encoding">Encoding used for deserialization. Default: Encoding.UTF8</param>
    ''' <param name="obj">returns typeAuslandsanschriftDruckbild object. When LoadFromFile fails the result is Nothing (null)</param>
    ''' <param name="exception">returns Exception when LoadFromFile fails, otherwise Nothing (null)</param>
    ''' <returns>True when LoadFromFile succeed, otherwise False</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As typeAuslandsanschriftDruckbild, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        ' Cleared first, so a failed load returns Nothing.
        obj = Nothing
        Try
            obj = LoadFromFile(fileName, encoding)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeAuslandsanschriftDruckbild, ByRef exception As System.Exception) As Boolean
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeAuslandsanschriftDruckbild) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As typeAuslandsanschriftDruckbild
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As typeAuslandsanschriftDruckbild
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            ' Throws if the file does not exist.
            file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            ' A byte order mark in the file overrides this encoding.
            sr = New System.IO.StreamReader(file, encoding)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()

            ' Closed before parsing, so the file is not held open.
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

    Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
        Get
            ' Built once and reused, because serializer construction is costly.
            If typeAuslandsanschriftDruckbild.sSerializer Is Nothing Then
                typeAuslandsanschriftDruckbild.sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typeAuslandsanschriftDruckbild))
            End If
            Return typeAuslandsanschriftDruckbild.sSerializer
        End Get
    End Property

    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.FamilienstandMitNachweisOhnePflichtangaben", [Namespace]:="http://www.osci.de/xmeld33")>  _
Public Class typeFamilienstandMitNachweisOhnePflichtangaben
    
    Private mfamilienstand As typeFamilienstandOhnePflichtangaben
    
    Private mnachweisdaten As typeNachweisdaten
    
    '''<remarks/>
    Public Sub New()
        MyBase.New
        ' Both children are created up front so a new record writes both elements. A child set to
        ' Nothing is omitted.
        Me.mnachweisdaten = New typeNachweisdaten()
        Me.mfamilienstand = New typeFamilienstandOhnePflichtangaben()
    End Sub
    
    '''<remarks/>
    Public Property familienstand() As typeFamilienstandOhnePflichtangaben
        Get
            Return Me.mfamilienstand
        End Get
        Set
            Me.mfamilienstand = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property nachweisdaten() As typeNachweisdaten
        Get
            Return Me.mnachweisdaten
        End Get
        Set
            Me.mnachweisdaten = value
        End Set
    End Property

#Region "Serialize/Deserialize"

    ''' <summary>
    ''' Serializes current typeFamilienstandMitNachweisOhnePflichtangaben object into an XML document
    ''' </summary>
    ''' <param name="encoding">Encoding used for serialization. Default: Encoding.UTF8</param>
    ''' <returns>string (XML document)</returns>
    Public Overridable Function Serialize(ByVal encoding As System.Text.Encoding) As String
        Dim reader As System.IO.StreamReader = Nothing
        Dim writer As System.IO.MemoryStream = Nothing
        Try
            ' The in-memory round trip keeps the file overloads from opening a file for a document
            ' that fails to serialize.
            writer = New System.IO.MemoryStream()

            ' create an XmlWriterSettings object with the correct options
            Dim settings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings
            ' This encoding controls both the bytes and the encoding the declaration names.
            settings.Encoding = encoding

            Dim xmlWriter As System.xml.XmlWriter = xmlWriter.Create(writer, settings)

            ' serialize the object in the XmlWriter
            typeFamilienstandMitNachweisOhnePflichtangaben.Serializer.Serialize(xmlWriter, Me)

            ' Rewinding is required. Otherwise ReadToEnd returns an empty string.
            writer.Seek(0, System.IO.SeekOrigin.Begin)
            ' Decode with the writer's encoding. A byte order mark is consumed here.
            reader = New System.IO.StreamReader(writer, encoding)

            Return reader.ReadToEnd()
        Finally
            If (reader IsNot Nothing) Then
                reader.Dispose()
            End If

            If (writer IsNot Nothing) Then
                writer.Dispose()
            End If
        End Try
    End Function

    Public Overridable Function Serialize() As String
        Return Serialize(System.Text.Encoding.UTF8)
    End Function

    ''' <summary>
    ''' Deserialize does not thrown any exception. You will find an possible Exception in the Parameter (ByRef Exception). When Deserialize fails the result is False, otherwise True
    ''' </summary>
    ''' <param name="input">string used for deserialization</param>
    ''' <param name="obj">returns typeFamilienstandMitNachweisOhnePflichtangaben object. When Deserialize fails the result is Nothing (null)</param>
    ''' <param name="exception">returns Exception when Deserialize fails, otherwise Nothing (null)</param>
    ''' <returns>True when deserialization succeed, otherwise False</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeFamilienstandMitNachweisOhnePflichtangaben, ByRef exception As System.Exception) As Boolean
        ' Cleared first, so the caller never keeps a stale object.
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

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeFamilienstandMitNachweisOhnePflichtangaben) As Boolean
        ' The failure cause is discarded.
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(ByVal input As String) As typeFamilienstandMitNachweisOhnePflichtangaben
        Dim reader As System.IO.StringReader = Nothing
        Try
            ' A null input throws here. The declaration's encoding is ignored for string input.
            reader = New System.IO.StringReader(input)
            ' Throws InvalidOperationException when the root element does not match this class.
            Return CType(typeFamilienstandMitNachweisOhnePflichtangaben.Serializer.Deserialize(System.Xml.XmlReader.Create(reader)), typeFamilienstandMitNachweisOhnePflichtangaben)

        Finally
            If (reader IsNot Nothing) Then
                reader.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' The caller owns the stream. It is not disposed here.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As typeFamilienstandMitNachweisOhnePflichtangaben
        Return CType(typeFamilienstandMitNachweisOhnePflichtangaben.Serializer.Deserialize(s), typeFamilienstandMitNachweisOhnePflichtangaben)
    End Function


    ''' <summary>
    ''' Serializes current typeFamilienstandMitNachweisOhnePflichtangaben object into file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    ''' <param name="encoding">Encoding used for serialization. Default: Encoding.UTF8</param>
    ''' <param name="exception">Returns an Exception if something fails (Nothing on success)</param>
    ''' <returns>Returns True on success, otherwise False</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            ' Goes through the overridable overload.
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
        Dim writer As System.IO.StreamWriter = Nothing
        Try
            ' Built before the file is opened, so an existing file survives a failed
            ' serialization.
            Dim xmlString As String = Serialize(encoding)

            ' Overwrites an existing file. The encoding matches the declared one.
            writer = New System.IO.StreamWriter(fileName, False, encoding)
            writer.WriteLine(xmlString)
            writer.Close()

        Finally
            If (writer IsNot Nothing) Then
                writer.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' LoadFromFile does not thrown any exception. You will find an possible Exception in the Parameter (ByRef Exception). When LoadfromFile fails the result is False, otherwise True
    ''' </summary>
    ''' <param name="fileName">string - full path of source xml file</param>
    ''' <param name="encoding">Encoding used for deserialization. Default: Encoding.UTF8</param>
    ''' <param name="obj">returns typeFamilienstandMitNachweisOhnePflichtangaben object. When LoadFromFile fails the result is Nothing (null)</param>
    ''' <param name="exception">returns Exception when LoadFromFile fails, otherwise Nothing (null)</param>
    ''' <returns>True when LoadFromFile succeed, otherwise False</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As typeFamilienstandMitNachweisOhnePflichtangaben, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        ' Cleared first, so a failed load returns Nothing.
        obj = Nothing
        Try
            obj = LoadFromFile(fileName, encoding)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeFamilienstandMitNachweisOhnePflichtangaben, ByRef exception As System.Exception) As Boolean
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeFamilienstandMitNachweisOhnePflichtangaben) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As typeFamilienstandMitNachweisOhnePflichtangaben
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As typeFamilienstandMitNachweisOhnePflichtangaben
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            ' Throws if the file does not exist.
            file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            ' A byte order mark in the file overrides this encoding.
            sr = New System.IO.StreamReader(file, encoding)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()

            ' Closed before parsing, so the file is free while the object is built.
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

    Private Shared ReadOnly Property Serializer() As System.Xml.Serialization.XmlSerializer
        Get
            ' Built once and reused, because serializer construction is costly.
            If typeFamilienstandMitNachweisOhnePflichtangaben.sSerializer Is Nothing Then
                typeFamilienstandMitNachweisOhnePflichtangaben.sSerializer = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(typeFamilienstandMitNachweisOhnePflichtangaben))
            End If
            Return typeFamilienstandMitNachweisOhnePflichtangaben.sSerializer
        End Get
    End Property

    Private Shared sSerializer As System.Xml.Serialization.XmlSerializer
End Class

