' Defines the XML document root nachricht.gds.basisnachricht.0005006. It carries the same
' nachrichtenkopf and grunddaten children as TypeGDSBasisnachricht, plus an XmlRoot name and a
' schemaLocation attribute, so an instance can stand alone as a complete file. One lazily built
' XmlSerializer turns instances into indented text and back. The file and Boolean overloads all
' funnel into Serialize or the string Deserialize, and the ShouldSerialize methods suppress
' elements for absent children.
Option Strict On
Option Explicit On

Imports System
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization



<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de"),  _
 System.Xml.Serialization.XmlRootAttribute("nachricht.gds.basisnachricht.0005006", [Namespace]:="http://www.xjustiz.de", IsNullable:=false)>  _
Public Class nachrichtgdsbasisnachricht0005006
    
    Private mnachrichtenkopf As TypeGDSNachrichtenkopf
    
    Private mgrunddaten As TypeGDSGrunddaten
    
     ''' <summary>
     ''' Written as the xsi:schemaLocation attribute of the root element. Because the field has an
     ''' initializer, every instance made with New carries this default, and XmlSerializer also
     ''' builds instances that way when reading. A document without the attribute therefore keeps
     ''' this value, while one that has the attribute overwrites it. Setting the field to Nothing
     ''' leaves the attribute out.
     ''' </summary>
     <System.Xml.Serialization.XmlAttributeAttribute("schemaLocation", [Namespace]:="http://www.w3.org/2001/XMLSchema-instance")>  _
    Public SchemaLocation As String = "http://www.xjustiz.de xjustiz_0005_nachrichten_3_1.xsd"

    Public Property nachrichtenkopf() As TypeGDSNachrichtenkopf
        Get
            Return Me.mnachrichtenkopf
        End Get
        Set
            Me.mnachrichtenkopf = value
        End Set
    End Property
    
    Public Property grunddaten() As TypeGDSGrunddaten
        Get
            Return Me.mgrunddaten
        End Get
        Set
            Me.mgrunddaten = value
        End Set
    End Property

    ''' <summary>
    ''' Created the first time SerializerXml is read, then reused by every later call on this class.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer

    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(nachrichtgdsbasisnachricht0005006))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Returns False for a Nothing header field, which makes the serializer skip the
    ''' nachrichtenkopf element. Overriding it in a subclass changes that decision for every
    ''' serialization path of the subclass.
    ''' </summary>
    Public Overridable Function ShouldSerializenachrichtenkopf() As Boolean
           Return Not Object.Equals(Me.mnachrichtenkopf, Nothing)
    End Function

    Public Overridable Function ShouldSerializegrunddaten() As Boolean
           Return Not Object.Equals(Me.mgrunddaten, Nothing)
    End Function

    Public Overridable Function Serialize() As String
        Dim reader As StreamReader = Nothing
        Dim memStream As MemoryStream = Nothing
        Try
            memStream = New MemoryStream()
            Dim settings As XmlWriterSettings = New XmlWriterSettings With
            {
                .Indent = True,
                .IndentChars = "  ",
                .NewLineOnAttributes = True
            }
            ' The writer goes straight into the memory stream with default encoding settings, and
            ' the StreamReader below decodes those bytes back into a string.
            Dim w As XmlWriter = XmlWriter.Create(memStream, settings)
            SerializerXml.Serialize(w, Me)
            memStream.Seek(0, SeekOrigin.Begin)
            reader = New StreamReader(memStream)
            Serialize = reader.ReadToEnd
        Finally
            If reader IsNot Nothing Then
                reader.Dispose()
            End If
            If memStream IsNot Nothing Then
                memStream.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Any failure is caught and reported through exception with a False return. This includes a
    ''' root element other than nachricht.gds.basisnachricht.0005006 in the expected namespace.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As nachrichtgdsbasisnachricht0005006, ByRef exception As Exception) As Boolean 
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

    Public Shared Function Deserialize(input As String, ByRef obj As nachrichtgdsbasisnachricht0005006) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(input As String) As nachrichtgdsbasisnachricht0005006
        Dim stringReader As StringReader = Nothing
        Try
            stringReader = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)), nachrichtgdsbasisnachricht0005006)
        Finally
            If stringReader IsNot Nothing Then
                stringReader.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Parses straight from the stream, without the intermediate string that LoadFromFile builds.
    ''' The stream is not closed here.
    ''' </summary>
    Public Shared Function Deserialize(s As Stream) As nachrichtgdsbasisnachricht0005006
        Return CType(SerializerXml.Deserialize(s), nachrichtgdsbasisnachricht0005006)
    End Function

    Public Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Overridable Sub SaveToFile(fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            ' The file is only created or overwritten once valid text exists.
            Dim serialized As String = Serialize()
            Dim info As FileInfo = New FileInfo(fileName)
            streamWriter = info.CreateText()
            ' The extra line end from WriteLine does no harm when reading back, because whitespace
            ' after the root element is allowed in XML.
            streamWriter.WriteLine(serialized)
            streamWriter.Close()
        Finally
            If streamWriter IsNot Nothing Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtgdsbasisnachricht0005006, ByRef exception As Exception) As Boolean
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

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtgdsbasisnachricht0005006) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(fileName As String) As nachrichtgdsbasisnachricht0005006
        Dim fileStream As FileStream = Nothing
        Dim reader As StreamReader = Nothing
        Try
            ' Throws when the path does not exist or cannot be read. The Boolean overloads of
            ' LoadFromFile turn that into False.
            fileStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            reader = New StreamReader(fileStream)
            Dim xml As String = reader.ReadToEnd
            reader.Close()
            fileStream.Close()

            Return Deserialize(xml)
        Finally
            If fileStream IsNot Nothing Then
                fileStream.Dispose()
            End If
            If reader IsNot Nothing Then
                reader.Dispose()
            End If
        End Try
    End Function
End Class
