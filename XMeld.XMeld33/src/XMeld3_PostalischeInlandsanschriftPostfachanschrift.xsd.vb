' Holds three optional string values as an XML-serializable object and moves it between that
' object, XML text and files. All file and text paths go through one lazily created XmlSerializer
' that every instance shares. SaveToFile calls Serialize, and LoadFromFile reads the whole file
' and hands the text to Deserialize(String). Each pair of overloads that returns Boolean wraps a
' throwing overload, turns any exception into False and optionally hands the exception back
' through a ByRef parameter.
Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

<Serializable()>
<DesignerCategory("code")>
<GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>
<XmlType(TypeName:="PostalischeInlandsanschrift.Postfachanschrift", [Namespace]:="http://www.osci.de/xinneres/postanschrift/5")>
Public Class PostalischeInlandsanschriftPostfachanschrift
    Private mpostfach As String
    Private mwohnort As String
    Private mpostleitzahl As String


    Private Shared _serializerXml As XmlSerializer
    ''' <summary>
    ''' Unqualified form writes this element without the type's namespace, so a reader must look for
    ''' it in no namespace. The same applies to the other two properties.
    ''' </summary>
    <XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
    Public Property postfach() As String
        Get
            Return Me.mpostfach
        End Get
        Set
            Me.mpostfach = value
        End Set
    End Property

    <XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
    Public Property wohnort() As String
        Get
            Return Me.mwohnort
        End Get
        Set
            Me.mwohnort = value
        End Set
    End Property

    <XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
    Public Property postleitzahl() As String
        Get
            Return Me.mpostleitzahl
        End Get
        Set
            Me.mpostleitzahl = value
        End Set
    End Property

    ''' <summary>
    ''' The serializer is built on first use and then reused by every Serialize and Deserialize call
    ''' for this type.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(PostalischeInlandsanschriftPostfachanschrift))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' XmlSerializer finds methods named ShouldSerialize plus a property name and skips that
    ''' element when they return False. For example, postfach = "" writes no postfach element, so
    ''' reading the XML back leaves the property Nothing, not "".
    ''' </summary>
    Public Overridable Function ShouldSerializepostfach() As Boolean
        Return Not String.IsNullOrEmpty(postfach)
    End Function
    Public Overridable Function ShouldSerializewohnort() As Boolean
        Return Not String.IsNullOrEmpty(wohnort)
    End Function
    Public Overridable Function ShouldSerializepostleitzahl() As Boolean
        Return Not String.IsNullOrEmpty(postleitzahl)
    End Function

#Region "Serialize/Deserialize"
    ''' <summary>
    ''' Serializes current PostalischeInlandsanschriftPostfachanschrift object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        Dim r As StreamReader = Nothing
        Dim m As MemoryStream = Nothing
        Try
            m = New MemoryStream()


            ' Output uses two-space indentation and puts each attribute on its own line.
            Dim settings As New XmlWriterSettings()
            settings.Indent = True
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = True


            Dim writer As XmlWriter = XmlWriter.Create(m, settings)
            SerializerXml.Serialize(writer, Me)
            ' The writer has left the position at the end of the stream, so it must be rewound
            ' here or ReadToEnd would return an empty string.
            m.Seek(0, SeekOrigin.Begin)
            r = New StreamReader(m)
            Return r.ReadToEnd()
        Finally
            ' Disposing the reader also closes m, so the second Dispose has nothing left to
            ' release.
            If r IsNot Nothing Then
                r.Dispose()
            End If
            If m IsNot Nothing Then
                m.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Deserializes workflow markup into an PostalischeInlandsanschriftPostfachanschrift object
    ''' </summary>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output PostalischeInlandsanschriftPostfachanschrift object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Overloads Function Deserialize(input As String, ByRef obj As PostalischeInlandsanschriftPostfachanschrift, ByRef exception As System.Exception) As Boolean
        ' Both outputs are reset first, so after a failure obj is Nothing and exception holds the
        ' cause.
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
    ''' Same as the three-argument overload, but any exception is discarded and only the Boolean
    ''' reports failure.
    ''' </summary>
    Public Shared Overloads Function Deserialize(input As String, ByRef obj As PostalischeInlandsanschriftPostfachanschrift) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Deserializes workflow markup into an PostalischeInlandsanschriftPostfachanschrift object
    ''' </summary>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <returns>Output PostalischeInlandsanschriftPostfachanschrift object</returns>
    Public Shared Overloads Function Deserialize(input As String) As PostalischeInlandsanschriftPostfachanschrift
        Dim sr As StringReader = Nothing
        Try
            ' A Nothing input makes the StringReader constructor throw, and that exception
            ' propagates to the caller.
            sr = New StringReader(input)
            ' If the root element or namespace doesn't match this type's mapping, Deserialize
            ' throws InvalidOperationException and the cast is never reached.
            Return DirectCast(SerializerXml.Deserialize(XmlReader.Create(sr)), PostalischeInlandsanschriftPostfachanschrift)
        Finally
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' The caller owns the stream. It is neither rewound nor disposed here, and reading starts at
    ''' its current position.
    ''' </summary>
    Public Shared Overloads Function Deserialize(s As Stream) As PostalischeInlandsanschriftPostfachanschrift
        Return DirectCast(SerializerXml.Deserialize(s), PostalischeInlandsanschriftPostfachanschrift)
    End Function

    ''' <summary>
    ''' Serializes current PostalischeInlandsanschriftPostfachanschrift object into file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Overloads Function SaveToFile(fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            ' Any failure, whether in serialization or file I/O, becomes a False return instead of
            ' an exception.
            SaveToFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function

    Public Overridable Overloads Sub SaveToFile(fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            ' Serialization runs before the file is opened, so a serialization failure leaves any
            ' existing file untouched.
            Dim xml As String = Serialize()
            Dim fi As New FileInfo(fileName)
            ' CreateText overwrites an existing file and writes UTF-8 text.
            sw = fi.CreateText()
            ' WriteLine adds a line break after the XML.
            sw.WriteLine(xml)
            sw.Close()
        Finally
            If sw IsNot Nothing Then
                sw.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Deserializes xml markup from file into an PostalischeInlandsanschriftPostfachanschrift object
    ''' </summary>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="obj">Output PostalischeInlandsanschriftPostfachanschrift object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Overloads Function LoadFromFile(fileName As String, ByRef obj As PostalischeInlandsanschriftPostfachanschrift, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Overloads Function LoadFromFile(fileName As String, ByRef obj As PostalischeInlandsanschriftPostfachanschrift) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Overloads Function LoadFromFile(fileName As String) As PostalischeInlandsanschriftPostfachanschrift
        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' FileMode.Open throws FileNotFoundException when the file does not exist, and the
            ' file is opened read-only.
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim xml As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()

            ' The file is already closed at this point, so parsing errors occur without the file
            ' handle held open.
            Return Deserialize(xml)
        Finally
            ' Dispose here is a no-op on the normal path and only releases the handles when
            ' reading threw before the Close calls.
            If fs IsNot Nothing Then
                fs.Dispose()
            End If
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function
#End Region

End Class
