' Models a domestic postal address as a choice: the single Item property holds either one building
' address or one post box address. The serializer picks the element written for Item, gebaeude or
' postfach, from Item's runtime type. On reading, the element name decides which of the two types
' is created. Persistence goes through one shared serializer: Serialize renders indented XML in
' memory, SaveToFile writes it to disk, LoadFromFile reads the full text back through
' Deserialize(String), and the Boolean overloads trap exceptions.
Imports System
Imports System.IO
Imports System.Xml
Imports System.Xml.Schema
Imports System.Xml.Serialization
Imports System.ComponentModel

<System.SerializableAttribute(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.osci.de/xinneres/postanschrift/5")>
Public Class PostalischeInlandsanschrift
    Private _shouldSerializeItem As Boolean
    Private mitem As Object
    ''' <summary>
    ''' Each XmlElement attribute ties an element name to a type. A
    ''' PostalischeInlandsanschriftGebaeudeanschrift value is written as gebaeude, and a
    ''' PostalischeInlandsanschriftPostfachanschrift value as postfach. Assigning any other type to
    ''' Item makes serialization throw InvalidOperationException.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("gebaeude", GetType(PostalischeInlandsanschriftGebaeudeanschrift), Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),
     System.Xml.Serialization.XmlElementAttribute("postfach", GetType(PostalischeInlandsanschriftPostfachanschrift), Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
    Public Property Item() As Object
        Get
            Return Me.mitem
        End Get
        Set(ByVal value As Object)
            Me.mitem = value
            Me._shouldSerializeItem = True
        End Set
    End Property
    Public Sub New()
    End Sub
    Private Shared _serializerXml As XmlSerializer
    ''' <summary>
    ''' Built for PostalischeInlandsanschrift on first use, together with the mappings for both
    ''' choice types, and reused afterwards.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                Dim factory As XmlSerializerFactory = New XmlSerializerFactory
                _serializerXml = factory.CreateSerializer(GetType(PostalischeInlandsanschrift))
            End If
            Return _serializerXml
        End Get
    End Property
    ''' <summary>
    ''' Leaves the choice element out when Item is Nothing, so an address holding neither variant
    ''' serializes as an element with no gebaeude or postfach child.
    ''' </summary>
    Public Overridable Function ShouldSerializeItem() As Boolean
        Return Not Object.Equals(Me.mitem, Nothing)
    End Function
    Public Overridable Function Serialize() As String
        Dim input As String
        Dim reader As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ms = New MemoryStream()
            Dim sets As XmlWriterSettings = New XmlWriterSettings()
            sets.Indent = True
            sets.IndentChars = "  "
            sets.NewLineOnAttributes = True
            Dim sw As XmlWriter = XmlTextWriter.Create(ms, sets)
            SerializerXml.Serialize(sw, Me)
            ' Rewinds to the beginning of the buffer so ReadToEnd returns the serialized XML.
            ms.Seek(0, SeekOrigin.Begin)
            reader = New StreamReader(ms)
            input = reader.ReadToEnd()
        Finally
            If reader IsNot Nothing Then
                reader.Dispose()
            End If
            If ms IsNot Nothing Then
                ms.Dispose()
            End If
        End Try
        Return input
    End Function
    ''' <summary>
    ''' Both out parameters start as Nothing. True means Item was restored from the text. False
    ''' means exception holds the reason and obj stays Nothing.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As PostalischeInlandsanschrift, ByRef exception As System.Exception) As Boolean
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
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As PostalischeInlandsanschrift) As Boolean
        Dim ex As System.Exception = Nothing
        Return Deserialize(input, obj, ex)
    End Function
    ''' <summary>
    ''' Input of Nothing throws from the StringReader constructor. Text whose root does not match
    ''' this type, or whose choice element is neither gebaeude nor postfach where the schema expects
    ''' one, surfaces as a serializer exception.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As PostalischeInlandsanschrift
        Dim textReader As StringReader = Nothing
        Try
            textReader = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlTextReader.Create(textReader)), PostalischeInlandsanschrift)
        Finally
            If textReader IsNot Nothing Then
                textReader.Dispose()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Reads from wherever the stream is currently positioned and leaves the stream open for the
    ''' caller to dispose.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As PostalischeInlandsanschrift
        Return CType(SerializerXml.Deserialize(s), PostalischeInlandsanschrift)
    End Function
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch e As System.Exception
            exception = e
            Return False
        End Try
    End Function
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim writer As StreamWriter = Nothing
        Try
            ' Produces the XML before opening the file, so an unserializable Item type fails
            ' without overwriting the target.
            Dim serializedDataString As String = Serialize()
            Dim info As FileInfo = New FileInfo(fileName)
            ' CreateText replaces an existing file of the same name rather than appending to it.
            writer = info.CreateText()
            writer.WriteLine(serializedDataString)
            writer.Close()
        Finally
            If writer IsNot Nothing Then
                writer.Dispose()
            End If
        End Try
    End Sub
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As PostalischeInlandsanschrift, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As PostalischeInlandsanschrift) As Boolean
        Dim ex As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, ex)
    End Function
    Public Shared Function LoadFromFile(ByVal fileName As String) As PostalischeInlandsanschrift
        Dim stream As FileStream = Nothing
        Dim reader As StreamReader = Nothing
        Try
            ' Read-only open of an existing file. A missing path throws FileNotFoundException,
            ' which the Boolean overloads catch.
            stream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            reader = New StreamReader(stream)
            ' Reads the whole document into a string and closes the file before parsing.
            Dim document As String = reader.ReadToEnd()
            reader.Close()
            stream.Close()
            Return Deserialize(document)
        Finally
            If stream IsNot Nothing Then
                stream.Dispose()
            End If
            If reader IsNot Nothing Then
                reader.Dispose()
            End If
        End Try
    End Function
End Class
