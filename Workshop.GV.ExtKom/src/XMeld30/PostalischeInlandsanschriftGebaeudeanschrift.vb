' Represents the PostalischeInlandsanschrift.Gebaeudeanschrift address type, which adds one
' hausnummern.bis element to what it inherits from PostalischeInlandsanschriftBasis, and converts
' it to and from XML text and files. Its own serializer is built lazily and kept in a shared field
' separate from the base class's cache, and it maps this exact type as the document root. Saving
' first serializes into memory and then writes the file. Loading reads the whole file and then
' parses it. Boolean overloads catch any exception and return it through a ByRef parameter.
Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.Schema
Imports System.Xml.Serialization
Imports System.IO
Imports System.Text

Namespace XMeld30
<Serializable()>
<GeneratedCode("System.Xml", "4.8.4084.0")>
<DebuggerStepThrough()>
<DesignerCategory("code")>
<XmlType(TypeName:="PostalischeInlandsanschrift.Gebaeudeanschrift", [Namespace]:="http://www.osci.de/xinneres/postanschrift/4")>
Public Class PostalischeInlandsanschriftGebaeudeanschrift
    Inherits PostalischeInlandsanschriftBasis

    ''' <summary>
    ''' Backing field for hausnummernbis; the constructor fills it, so a newly created instance does
    ''' not start with Nothing here.
    ''' </summary>
    Private mhausnummernbis As PostalischeInlandsanschriftGebaeudeanschriftHausnummernbis

    ''' <summary>
    ''' Separate from the base class's cache: the base serializer maps
    ''' PostalischeInlandsanschriftBasis as its root, while this one maps the derived type.
    ''' </summary>
    Private Shared sSerializer As XmlSerializer

    Public Sub New()
        ' Because of this, a fresh instance serializes with an empty hausnummern.bis element,
        ' since the three string members of the new object are Nothing and are left out; the
        ' serializer also runs this constructor when reading, so the object keeps that empty
        ' instance when the XML lacks the element.
        mhausnummernbis = New PostalischeInlandsanschriftGebaeudeanschriftHausnummernbis()
    End Sub

    ''' <summary>
    ''' Maps the property to the element hausnummern.bis, a dotted name no VB identifier can carry;
    ''' Unqualified writes that element without a namespace, and setting the property to Nothing
    ''' drops it from the output.
    ''' </summary>
    <XmlElement("hausnummern.bis", Form:=XmlSchemaForm.Unqualified)>
    Public Property hausnummernbis() As PostalischeInlandsanschriftGebaeudeanschriftHausnummernbis
        Get
            Return mhausnummernbis
        End Get
        Set(ByVal value As PostalischeInlandsanschriftGebaeudeanschriftHausnummernbis)
            mhausnummernbis = value
        End Set
    End Property

    Private Shared ReadOnly Property Serializer() As XmlSerializer
        Get
            If sSerializer Is Nothing Then
                ' Created on first access only; every later call reuses this instance instead of
                ' paying again for generating serialization code.
                sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(PostalischeInlandsanschriftGebaeudeanschrift))
            End If
            Return sSerializer
        End Get
    End Property

    #Region "Serialize/Deserialize"

    ''' <summary>
    ''' Serializes current PostalischeInlandsanschriftGebaeudeanschrift object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Overloads Function Serialize(ByVal encoding As System.Text.Encoding) As String
        ' Writer and reader share the encoding, so the declaration inside the returned string
        ' names the encoding the text was decoded with.
        Dim streamReader As StreamReader = Nothing
        Dim memoryStream As MemoryStream = Nothing

        Try
            memoryStream = New MemoryStream()
            Dim writer As XmlWriter = Nothing

            Dim writerSettings As New XmlWriterSettings()
            writerSettings.Encoding = encoding
            writer = XmlWriter.Create(memoryStream, writerSettings)
            Serializer.Serialize(writer, Me)
            ' Rewinding is required because ReadToEnd starts from the current position, which
            ' writing left at the end.
            memoryStream.Seek(0, SeekOrigin.Begin)

            streamReader = New StreamReader(memoryStream, encoding)
            Return streamReader.ReadToEnd()
        Finally
            If streamReader IsNot Nothing Then
                streamReader.Dispose()
            End If
            If memoryStream IsNot Nothing Then
                memoryStream.Dispose()
            End If
        End Try
    End Function

    Public Overridable Overloads Function Serialize() As String
        Return Serialize(System.Text.Encoding.UTF8)
    End Function

    ''' <summary>
    ''' Deserializes workflow markup into an PostalischeInlandsanschriftGebaeudeanschrift object
    ''' </summary>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output PostalischeInlandsanschriftGebaeudeanschrift object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As PostalischeInlandsanschriftGebaeudeanschrift, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        ' obj is assigned only after Deserialize returns, so a document that fails partway through
        ' parsing still leaves obj as Nothing.
        obj = Nothing
        Try
            obj = Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As PostalischeInlandsanschriftGebaeudeanschrift) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(ByVal input As String) As PostalischeInlandsanschriftGebaeudeanschrift
        Dim stringReader As StringReader = Nothing
        Try
            stringReader = New StringReader(input)
            ' A document whose root element does not match this type makes the serializer throw
            ' InvalidOperationException, which the Boolean overloads turn into False.
            Return DirectCast(Serializer.Deserialize(XmlReader.Create(stringReader)), PostalischeInlandsanschriftGebaeudeanschrift)
        Finally
            If stringReader IsNot Nothing Then
                stringReader.Dispose()
            End If
        End Try
    End Function

    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As PostalischeInlandsanschriftGebaeudeanschrift
        ' The stream is read from its current position and stays open after the call.
        Return DirectCast(Serializer.Deserialize(s), PostalischeInlandsanschriftGebaeudeanschrift)
    End Function

    #End Region

    #Region "Save/Load"

    ''' <summary>
    ''' Saves current PostalischeInlandsanschriftGebaeudeanschrift object to a xml file
    ''' </summary>
    ''' <param name="fileName">path to save</param>
    ''' <param name="exception">out Exception value if failed</param>
    ''' <returns>true if can save; otherwise, false</returns>
    Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            ' Calls the Overridable two-argument overload, so an override of it in a subclass is
            ' what runs here.
            SaveToFile(fileName, encoding)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
    End Function

    Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
        SaveToFile(fileName, System.Text.Encoding.UTF8)
    End Sub

    Public Overridable Overloads Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
        Dim streamWriter As StreamWriter = Nothing
        Try
            ' Serialization happens before the file is opened, so a failure there leaves any
            ' existing file unchanged.
            Dim xmlString As String = Serialize(encoding)
            ' Append False overwrites existing content; the file is written in the same encoding
            ' used for the declaration.
            streamWriter = New StreamWriter(fileName, False, encoding)
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            If streamWriter IsNot Nothing Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Load PostalischeInlandsanschriftGebaeudeanschrift object from an Xml file
    ''' </summary>
    ''' <param name="fileName">path to load</param>
    ''' <param name="obj">Output PostalischeInlandsanschriftGebaeudeanschrift object</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can load the file; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As PostalischeInlandsanschriftGebaeudeanschrift, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            ' Any exception from opening, reading or parsing is caught here and returned through
            ' exception with False.
            obj = LoadFromFile(fileName, encoding)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As PostalischeInlandsanschriftGebaeudeanschrift, ByRef exception As System.Exception) As Boolean
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As PostalischeInlandsanschriftGebaeudeanschrift) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As PostalischeInlandsanschriftGebaeudeanschrift
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As PostalischeInlandsanschriftGebaeudeanschrift
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' Read-only access is enough, so a file marked read-only still loads; a missing file
            ' throws FileNotFoundException.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file, encoding)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            file.Close()

            ' Parsing goes through the string overload, so loading a file accepts exactly the
            ' documents Deserialize(input) accepts.
            Return Deserialize(xmlString)
        Finally
            If file IsNot Nothing Then
                file.Dispose()
            End If
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function

    #End Region
End Class
End Namespace
